Option Explicit On

Imports System.Runtime.InteropServices
Imports Cydalio.Common.Device

Namespace Network
Public Class Helper
    Private Const DOMAIN As Integer = &H80001008
    Private Const WORKGROUP As Integer = &H80001000
    Private Const MAX_PREFERRED_LENGTH As Integer = -1
    Private Const NERR_SUCCESS As Integer = 0
    Private Const ERROR_MORE_DATA As Integer = 234
    Private Const ERROR_SUCCESS As Long = 0

    Private mvarServerInfo101() As ServerInfoType
    Private mvarDomains() As String
    Private mvarEntriesRead As Integer
    Private mvarLastError As String

    Private Structure SERVER_INFO_101
        Public PlatformID As Integer
        Public Name As IntPtr
        Public VersionMajor As Integer
        Public VersionMinor As Integer
        Public Type As Integer
        Public Comment As IntPtr
    End Structure

    Public Structure ServerInfoType
        Public PlatformId As Integer
        Public ServerName As String
        Public VersionMajor As Integer
        Public VersionMinor As Integer
        Public Type As Integer
        Public Comment As String
    End Structure

    Private Declare Auto Function NetApiBufferFree Lib "netapi32.dll" (ByVal bufptr As IntPtr) As Integer
    Private Declare Auto Function NetServerEnum Lib "netapi32.dll" _
    (ByVal nullptr As Integer, ByVal Level As Integer, ByRef BufPtr _
     As IntPtr, ByVal BufMaxLen As Integer, ByRef EntriesRead As _
     Integer, ByRef TotalEntries As Integer, ByVal ServerType As _
     Integer, ByVal Domain As IntPtr, ByVal ResumeHandle As Integer) _
     As Integer

    Private Declare Unicode Function NetShareCheck Lib "netapi32.dll" (ByVal servername As String, ByVal device As String, ByRef sharetype As ShareTypeEnum) As Integer
    Private Declare Function NetApiBufferFree Lib "netapi32" (ByVal Buffer As Integer) As Integer
    Private Declare Function lstrlenW Lib "kernel32" (ByVal lpString As Integer) As Integer

    ''' <summary>
    ''' Returns the name of the Domain of this machine
    ''' </summary>
    ''' <returns>string</returns>
    Public Shared Function GetCurrentDomainName() As [String]
        Return Environment.UserDomainName
    End Function

    ''' <summary>
    ''' Returns the name of the current user
    ''' </summary>
    ''' <returns>string</returns>
    Public Shared Function GetCurrentUsername() As [String]
        Return Environment.UserName
    End Function

    ''' <summary>
    ''' Returns the machine name of this machine
    ''' </summary>
    ''' <returns>String</returns>
    Public Shared Function GetCurrentMachineName() As String
        Return Environment.MachineName
    End Function

    ''' <summary>
    ''' Returns the path to the Windows system folder - e.g. C:\windows\system
    ''' </summary>
    ''' <returns>String</returns>
    Public Shared Function GetSystemFolderName() As String
        Return Environment.SystemDirectory
    End Function

    ''' <summary>
    ''' Returns TRUE if we are executing on a visible desktop
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>Returns FALSE if we are running as a service, where no desktop is visible</remarks>
    Public Shared Function IsUserInteractive() As Boolean
        Return Environment.UserInteractive()
    End Function

    ''' <summary>
    ''' Returns the domain component of a qualified name
    ''' </summary>
    ''' <param name="QualifiedName">UNC path or WinNT path</param>
    ''' <returns>String</returns>
    Public Shared Function GetDomainName(ByVal QualifiedName As String) As String
        Dim SlashPosition As Integer
        Dim IsXP As Boolean

        ' A leading "\\" marks a UNC name such as "\\DOM\SRV"; anything else is taken as a WinNT
        ' name such as "DOM\SRV".
        If Left(QualifiedName, 2) = "\\" Then
            IsXP = True
        Else
            IsXP = False
        End If

        If IsXP Then
            SlashPosition = QualifiedName.LastIndexOf("\")

            ' For "\\SRV" the last backslash is at 1, so there is no domain part and an empty
            ' string is returned.
            If SlashPosition <= 1 Then
                Return ""
            Else
                ' "\\DOM\SRV" has its last backslash at 5, so this takes 3 characters from index 2
                ' and returns "DOM".
                Return QualifiedName.Substring(2, SlashPosition - 2)
            End If
        Else  ' W2K or NT
            SlashPosition = QualifiedName.LastIndexOf("\")

            If SlashPosition <= 0 Then
                Return ""
            Else
                Return QualifiedName.Substring(0, SlashPosition)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the server name from a qualified name
    ''' </summary>
    ''' <param name="QualifiedName">Qualified name</param>
    ''' <returns>String</returns>
    Public Shared Function GetServerName(ByVal QualifiedName As String) As String
        Dim SlashPosition As Integer

        SlashPosition = QualifiedName.LastIndexOf("\")

        ' A name whose only backslash is at position 0, such as "\SRV", yields an empty string.
        ' Without any backslash LastIndexOf gives -1 and the whole name is returned.
        If SlashPosition = 0 Then
            Return ""
        Else
            Return QualifiedName.Substring(SlashPosition + 1)
        End If
    End Function

    Public Shared Function GetServiceInstances(ByVal ServerInfo As Cydalio.Common.Network.ServerInfo, ByVal PrimaryNetworkServiceFilter As Cydalio.Common.Network.NetworkServiceFilter, ByVal SecondaryNetworkServiceFilter As Cydalio.Common.Network.NetworkServiceFilter) As Collection
        Dim ServiceController() As ServiceProcess.ServiceController
        Dim Index As Integer
        Dim Instances As Collection

        Instances = New Collection
        Dim ServiceManager As New NTServiceController

        ' The caller gets an empty collection, never Nothing, when the list is unavailable or
        ' either filter is missing.
        ServiceController = NTServiceController.GetServiceList(ServerInfo.QualifiedName)

        If ServiceController Is Nothing Then
            Return Instances
        End If

        If PrimaryNetworkServiceFilter Is Nothing Then
            Return Instances
        End If

        If SecondaryNetworkServiceFilter Is Nothing Then
            Return Instances
        End If

        ' Loop through all instances found and filter according to user rules
        For Index = ServiceController.GetLowerBound(0) To ServiceController.GetUpperBound(0)
            ' The primary (default) service is matched without regard to case, and its state is
            ' queried by the filter's name rather than the listed name.
            If ServiceController(Index).ServiceName.ToUpper() = PrimaryNetworkServiceFilter.ServiceName.ToUpper() Then
                If PrimaryNetworkServiceFilter.ServiceIsActive Then
                    If NTServiceController.GetServiceState(ServerInfo.QualifiedName, PrimaryNetworkServiceFilter.ServiceName) = ServiceProcess.ServiceControllerStatus.Running Then
                        Instances.Add("(default)")
                    End If
                Else
                    Instances.Add("(default)")
                End If
            ElseIf ServiceController(Index).ServiceName.Length > Len(SecondaryNetworkServiceFilter.ServiceName) Then
                If ServiceController(Index).ServiceName.IndexOf(SecondaryNetworkServiceFilter.ServiceInstanceDelimiter) = SecondaryNetworkServiceFilter.ServiceName.Length Then
                    If ServiceController(Index).ServiceName.Substring(0, SecondaryNetworkServiceFilter.ServiceName.Length) = SecondaryNetworkServiceFilter.ServiceName Then
                        If SecondaryNetworkServiceFilter.ServiceIsActive Then
                            If NTServiceController.GetServiceState(ServerInfo.QualifiedName, ServiceController(Index).ServiceName) = ServiceProcess.ServiceControllerStatus.Running Then
                                ' The instance part is cut at the last occurrence of the filter's
                                ' delimiter, so "SVC$ONE" adds "ONE" when the delimiter is "$".
                                Instances.Add(GetInstanceName(ServiceController(Index).ServiceName, SecondaryNetworkServiceFilter.ServiceInstanceDelimiter))
                            End If
                        Else
                            Instances.Add(GetInstanceName(ServiceController(Index).ServiceName, SecondaryNetworkServiceFilter.ServiceInstanceDelimiter))
                        End If
                    End If
                End If
            End If
        Next
        Return Instances
    End Function

    ''' <summary>
    ''' Function returns the Type of a Drive share on a specified machine
    ''' </summary>
    ''' <param name="ServerName">String containing name of the server which contains the share that you want to check</param>
    ''' <param name="DeviceName">String Containing name of the device to be checked eg "C"</param>
    ''' <returns>ShareTypeEnum containing the type of the device</returns>
    Public Shared Function IsSharedDevice(ByVal ServerName As String, ByVal DeviceName As String) As ShareTypeEnum
        Dim udtShareType As ShareTypeEnum

        If Not (Left(ServerName, 1) = "\" Or Left(ServerName, 2) = "\\") Then
            ' Bare server names get the UNC prefix, so "SRV" becomes "\\SRV".
            ServerName = "\\" & ServerName
        End If
        DeviceName = DeviceName.ToUpper()
        udtShareType = ShareTypeEnum.ShareDisk
        If NetShareCheck(ServerName, DeviceName, udtShareType) = NERR_SUCCESS Then
            IsSharedDevice = udtShareType
        Else
            IsSharedDevice = ShareTypeEnum.ShareNone
        End If
    End Function


    ''' <summary>
    ''' Gets the type of the device ie disk drive communication etc.
    ''' </summary>
    ''' <param name="ShareType">The device Type</param>
    ''' <returns>String containing the ShareType</returns>
    Public Shared Function GetSharedDeviceType(ByVal ShareType As ShareTypeEnum) As String
        Dim udtShareType As ShareTypeEnum
        Dim strResult As String

        strResult = String.Empty
        udtShareType = ShareType
        If udtShareType = ShareTypeEnum.ShareDisk Then
            strResult = "Disk drive"
        ElseIf udtShareType = ShareTypeEnum.SharePrintQueue Then
            strResult = "Print queue"
        ElseIf udtShareType = ShareTypeEnum.ShareDevice Then
            strResult = "Communication device"
        ElseIf udtShareType = ShareTypeEnum.ShareIPC Then
            strResult = "Interprocess communication (IPC)"
        ElseIf udtShareType = ShareTypeEnum.ShareSpecial Then
            strResult = "Special share"
        ElseIf udtShareType = ShareTypeEnum.ShareTemporary Then
            ' Any share type not listed here gives an empty string.
            strResult = "Temporary share"
        End If
        Return strResult
    End Function

    ''' <summary>
    ''' Gets the error message that was generated from the last call to <see cref="GetServers"></see>
    ''' </summary>
    ''' <value>String containing the last error message or Null if the last call was successful</value>
    Public ReadOnly Property LastError() As String
        Get
            LastError = mvarLastError
        End Get
    End Property

    ''' <summary>
    ''' Gets the number of machines found in the last scan
    ''' </summary>
    ''' <value>Integer</value>
    Public ReadOnly Property NumMachines() As Integer
        Get
            Return mvarEntriesRead
        End Get
    End Property

    ''' <summary>
    ''' Get the domain names on the network
    ''' </summary>
    ''' <returns>Array of domain names.
    ''' </returns>
    ''' <remarks>Returns Nothing if no domains found
    ''' </remarks>
    Public Function GetDomains() As String()
        Dim theInfo As ServerInfoType
        Dim FoundDomains As Integer
        Dim LastEntry As Integer
        Dim NDX As Integer

        mvarLastError = Nothing
        ReDim mvarDomains(0)

        ' Domains and workgroups come from the same enumeration and are told apart only by Type.
        ' An entry counts as a workgroup only when Type equals WORKGROUP exactly, so any extra bit
        ' puts it among the domains.
        If GetServers(ServerTypeEnum.SV_TYPE_DOMAIN_ENUM) Then
            FoundDomains = 0
            LastEntry = mvarEntriesRead - 1

            For NDX = 0 To LastEntry
                theInfo = ServerInfo(NDX)
                If theInfo.Type <> WORKGROUP Then
                    FoundDomains = FoundDomains + 1
                    ReDim Preserve mvarDomains(FoundDomains - 1)
                    mvarDomains(FoundDomains - 1) = theInfo.ServerName
                End If
            Next
            ' When the enumeration succeeds but nothing matches, this is the one-element array
            ' from the ReDim above, holding Nothing. Nothing itself is returned only when
            ' GetServers fails.
            GetDomains = mvarDomains
        Else
            GetDomains = Nothing
        End If
    End Function


    ''' <summary>
    ''' Gets a list of the workgroups on the network
    ''' </summary>
    ''' <returns>Array of workgroups.
    ''' </returns>
    ''' <remarks> Returns Nothing if no workgroups found
    ''' </remarks>
    Public Function GetWorkgroups() As String()
        Dim theInfo As ServerInfoType
        Dim FoundDomains As Integer
        Dim LastEntry As Integer
        Dim NDX As Integer

        mvarLastError = Nothing
        ReDim mvarDomains(0)

        If GetServers(ServerTypeEnum.SV_TYPE_DOMAIN_ENUM) Then
            FoundDomains = 0
            LastEntry = mvarEntriesRead - 1

            For NDX = 0 To LastEntry
                theInfo = ServerInfo(NDX)

                ' This is the exact complement of the test in GetDomains, so every entry lands in
                ' exactly one of the two lists.
                If theInfo.Type = WORKGROUP Then
                    FoundDomains = FoundDomains + 1
                    ReDim Preserve mvarDomains(FoundDomains - 1)
                    mvarDomains(FoundDomains - 1) = theInfo.ServerName
                End If
            Next
            GetWorkgroups = mvarDomains
        Else
            GetWorkgroups = Nothing
        End If
    End Function

    ''' <summary>
    ''' Gets the list of computers and saves the list in the property array. Info is
    ''' level 101.
    ''' </summary>
    ''' <param name="FilterCondition">One of the ServerTypeEnum enumerations that narrow the scope of the enumeration</param>
    ''' <param name="DomainName">Domain name to enumerate. An empty string defaults to current domain.</param>
    ''' <returns>Boolean True for success, False for failure. Failure happens when the API cannot get enough memory to store all the names. On failure, try using a smaller FilterCondition to get a smaller subset and a smaller memory footprint</returns>
    ''' <remarks>
    ''' Can fail if memory not available for array variable and other reasons.
    ''' 
    ''' Possible error code:
    '''	ERROR_ACCESS_DENIED
    '''	ERROR_INVALID_LEVEL
    '''	ERROR_INVALID_PARAMETER
    '''	ERROR_MORE_DATA
    '''	ERROR_NO_BROWSER_SERVERS_FOUND
    '''	ERROR_NOT_ENOUGH_MEMORY
    ''' </remarks>
    Public Function GetServers(Optional ByVal FilterCondition As ServerTypeEnum = ServerTypeEnum.SV_TYPE_ALL, Optional ByVal DomainName As String = "") As Boolean
        Dim Buffer As IntPtr
        Dim ServerInfoBuffer As IntPtr
        Dim DomainBuffer As IntPtr
        Dim Result As Integer
        Dim CurrentServer As SERVER_INFO_101
        Dim structureSize As Integer
        Dim totalServers As Integer
        Dim goodEntries As Boolean
        Dim NDX As Integer

        mvarLastError = Nothing

        ' An empty or missing domain passes a null pointer, so the API enumerates the primary
        ' domain.
        If DomainName Is Nothing Or DomainName = "" Then
            DomainBuffer = New IntPtr(0)
        Else
            DomainBuffer = Marshal.StringToBSTR(DomainName & Chr(0))
        End If

        ' MAX_PREFERRED_LENGTH lets the API allocate a buffer big enough for all entries. A null
        ' first argument queries the local computer. mvarEntriesRead is overwritten here, even
        ' when the call fails.
        Result = NetServerEnum(0, 101, Buffer, MAX_PREFERRED_LENGTH, mvarEntriesRead, _
            totalServers, FilterCondition, DomainBuffer, 0)

        ' The domain string is only needed during the call, so it is released straight away.
        Marshal.FreeBSTR(DomainBuffer)

        ' Only complete success counts. A partial result such as ERROR_MORE_DATA is treated as
        ' failure and nothing is copied.
        goodEntries = (Result = NERR_SUCCESS)

        If goodEntries Then
            ReDim mvarServerInfo101(mvarEntriesRead - 1)
            ' Entries sit back to back in the buffer. In a 32-bit process a SERVER_INFO_101 is 24
            ' bytes, so entry 3 starts 72 bytes after Buffer.
            structureSize = Marshal.SizeOf(CurrentServer)

            Try
                For NDX = 0 To mvarEntriesRead - 1
                    ServerInfoBuffer = New IntPtr(Buffer.ToInt32() + structureSize * NDX)
                    CurrentServer = CType(Marshal.PtrToStructure(ServerInfoBuffer, GetType(SERVER_INFO_101)), SERVER_INFO_101)
                    ' The name and comment pointers point into the API buffer, so the strings have
                    ' to be copied before the buffer is freed below.
                    mvarServerInfo101(NDX).ServerName = Marshal.PtrToStringUni(CurrentServer.Name)
                    mvarServerInfo101(NDX).Comment = Marshal.PtrToStringUni(CurrentServer.Comment)
                    mvarServerInfo101(NDX).PlatformId = CurrentServer.PlatformID
                    mvarServerInfo101(NDX).Type = CurrentServer.Type
                    mvarServerInfo101(NDX).VersionMajor = CurrentServer.VersionMajor
                    mvarServerInfo101(NDX).VersionMinor = CurrentServer.VersionMinor
                Next
            Catch ex As Exception
                ' A copy failure leaves the array partly filled while NumMachines still reports
                ' the API's count.
                mvarLastError = ex.ToString() & vbCrLf & ex.Message
            Finally
                ' The API-allocated buffer is released whether or not copying succeeded. Buffer is
                ' an IntPtr, so this binds to the IntPtr declaration.
                NetApiBufferFree(Buffer)
            End Try
        Else
            If Not Buffer.Equals(IntPtr.Zero) Then NetApiBufferFree(Buffer)
            mvarLastError = "API call failed"
            Return False
        End If

        ' True only when neither the call nor the copy set an error.
        Return (mvarLastError = Nothing)
    End Function

    ''' <summary>
    ''' Gets the n-th element of gathered data from a NetServerEnum call
    ''' </summary>
    ''' <param name="Index">Index of the server in question</param>
    ''' <returns>Instance of ServerInfoType containing the NDX-th server enumerated</returns>
    Public Function ServerInfo(ByVal Index As Integer) As ServerInfoType
        If Index < 0 Or Index >= mvarEntriesRead Then
            ' Out of range returns a ServerInfoType whose fields are all zero or Nothing.
            Return Nothing
        Else
            Return mvarServerInfo101(Index)
        End If
    End Function

    ''' <summary>
    ''' Clears out the member arrays
    ''' </summary>
    Public Sub Clear()
        ' With the count at -1, NumMachines reports -1 and ServerInfo returns an empty entry for
        ' every index until the next GetServers.
        mvarEntriesRead = -1
        ReDim mvarServerInfo101(0)
    End Sub

    ''' <summary>
    ''' Returns the part of a service name that follows the last instance delimiter
    ''' </summary>
    Private Shared Function GetInstanceName(ByVal ServiceName, ByVal InstanceDelimiter) As String
        Dim idx As Integer

        idx = ServiceName.LastIndexOf(InstanceDelimiter)

        ' No delimiter, or a delimiter at position 0, gives an empty string.
        If idx > 0 Then
            Return ServiceName.Substring(idx + 1)
        Else
            Return ""
        End If

    End Function

End Class
End Namespace
