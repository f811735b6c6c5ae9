#Region " Imports "
Imports Microsoft.Win32
#End Region

Namespace Network
#Region " Enoms "
''' <summary>
''' These match Win32 error codes; 234 and 259 are the usual return codes for more data and for the
''' end of an enumeration.
''' </summary>
Public Enum ErrorCodesEnum
   INVALID_HANDLE = -1
   ''<summary>The operation completed successfully.</summary>
   SUCCESS = 0
   ''<summary>ERROR_MORE_DATA</summary>
   MORE_ITEMS = 234
   ''' <summary>
   ''' Unlike the other members, this one keeps the ERROR_ prefix.
   ''' </summary>
   ERROR_NO_MORE_ITEMS = 259
End Enum

''' <summary>
''' Consecutive values 1 to 5, so these are single choices, not flags to combine.
''' </summary>
Public Enum ResourceScopeEnum
   ''<summary>All currently connected resources</summary>
   RESOURCE_CONNECTED = &H1
   ''<summary>All resources on the network</summary>
   RESOURCE_GLOBALNET = &H2
   ''<summary>All remembered (persistent) connections</summary>
   RESOURCE_REMEMBERED = &H3
   ''<summary>All recently used resources</summary>
   RESOURCE_RECENT = &H4
   ''<summary>All resources in the network neighborhood</summary>
   RESOURCE_CONTEXT = &H5
End Enum

''' <summary>
''' Zero means any type, so it cannot be tested as a bit.
''' </summary>
Public Enum ResourceTypeEnum
   ''<summary>All resources</summary>
   RESOURCETYPE_ANY = &H0
   ''<summary>Disk resources</summary>
   RESOURCETYPE_DISK = &H1
   ''<summary>Printer resources</summary>
   RESOURCETYPE_PRINT = &H2
   ''<summary>Reserved</summary>
   RESOURCETYPE_RESERVED = &H8
End Enum

''' <summary>
''' Members up to &amp;H10 are single bits. &amp;H13 is CONNECTABLE, CONTAINER and ATTACHED
''' together.
''' </summary>
Public Enum ResourceUsageEnum
   ''<summary>Resource is a connectable resource.</summary>
   RESOURCEUSAGE_CONNECTABLE = &H1
   ''<summary>Resource is a container resource.</summary>
   RESOURCEUSAGE_CONTAINER = &H2
   ''<summary>Resource is not a local device.</summary>
   RESOURCEUSAGE_NOLOCALDEVICE = &H4
   ''<summary>Resource is a sibling.</summary>
   RESOURCEUSAGE_SIBLING = &H8
   ''<summary>Resource is attached.</summary>
   RESOURCEUSAGE_ATTACHED = &H10
   ''<summary>All resources.</summary>
   RESOURCEUSAGE_ALL = &H13
End Enum
#End Region

#Region " Constants "
''' <summary>
''' The low values 0 to 3 are the base types and -1 lies outside them. &amp;H40000000 and
''' &amp;H80000000 are high bits, and as an Integer literal &amp;H80000000 is -2147483648.
''' </summary>
Public Enum ShareTypeEnum
   ''<summary>None</summary>
   ShareNone = -1
   ''<summary>Disk drive</summary>
   ShareDisk = 0
   ''<summary>Print queue</summary>
   SharePrintQueue = 1
   ''<summary>Device</summary>
   ShareDevice = 2
   ''<summary>IPC</summary>
   ShareIPC = 3
   ''<summary>Temporary share</summary>
   ShareTemporary = &H40000000
   ''<summary>Special share</summary>
   ShareSpecial = &H80000000
End Enum

''' <summary>
''' Values start at 2 and match the logon type numbers used by LogonUser.
''' </summary>
Public Enum LogonTypeEnum
   ''<summary>This logon type is intended for users who will be interactively using the computer,</summary>
   ''<remarks>such as a user being logged on by a terminal server, remote shell, or similar process.
   '' This logon type has the additional expense of caching logon information for disconnected operations;
   '' therefore, it is inappropriate for some client/server applications,
   '' such as a mail server.</remarks>
   LOGON32_LOGON_INTERACTIVE = 2
   ''<summary>This logon type is intended for high performance servers to authenticate plaintext passwords.</summary>
   ''<remarks>The LogonUser function does not cache credentials for this logon type.</remarks>
   LOGON32_LOGON_NETWORK = 3
   ''<summary>This logon type is intended for batch servers, where processes may be executing on behalf of a user
   ''without their direct intervention.</summary>
   ''<remarks>This type is also for higher performance servers that process many plaintext authentication attempts
   ''at a time, such as mail or Web servers.
   ''The LogonUser function does not cache credentials for this logon type.</remarks>
   LOGON32_LOGON_BATCH = 4
   ''<summary>Indicates a service-type logon.</summary>
   ''<remarks>The account provided must have the service privilege enabled.</remarks>
   LOGON32_LOGON_SERVICE = 5
End Enum

''' <summary>
''' Platform ids are multiples of 100, from 300 to 700.
''' </summary>
Public Enum PlatformTypeEnum
   ''<summary>PLATFORM_ID_DOS</summary>
   PLATFORM_ID_DOS = 300
   ''<summary>PLATFORM_ID_OS2</summary>
   PLATFORM_ID_OS2 = 400
   ''<summary>PLATFORM_ID_NT</summary>
   PLATFORM_ID_NT = 500
   ''<summary>PLATFORM_ID_OSF</summary>
   PLATFORM_ID_OSF = 600
   ''<summary>PLATFORM_ID_VMS</summary>
   PLATFORM_ID_VMS = 700
End Enum
''' <summary>
''' How a network resource is shown (the dwDisplayType of a NETRESOURCE).
''' </summary>
Public Enum ResourceDisplayTypeEnum
   RESOURCEDISPLAYTYPE_GENERIC = &H0
   RESOURCEDISPLAYTYPE_DOMAIN = &H1
   RESOURCEDISPLAYTYPE_SERVER = &H2
   RESOURCEDISPLAYTYPE_SHARE = &H3
   RESOURCEDISPLAYTYPE_FILE = &H4
   RESOURCEDISPLAYTYPE_GROUP = &H5
   RESOURCEDISPLAYTYPE_NETWORK = &H6
   RESOURCEDISPLAYTYPE_ROOT = &H7
End Enum

''' <summary>
''' Server types that NetServerEnum lists.
''' </summary>
Public Enum ServerTypeEnum
   SV_TYPE_DOMAIN_ENUM = &H80000000
   SV_TYPE_ALL = &HFFFFFFFF
End Enum
#End Region

End Namespace
