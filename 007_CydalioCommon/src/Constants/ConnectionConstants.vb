' Holds the fixed text and numbers used to build and read OLAP connection strings. It has three
' kinds of values: default settings for a new connection, the allowed values for options such as
' security, impersonation, protection level and protocol format, and the key names written into a
' connection string. Every member is a Public Const, so .NET compiles each value into the code
' that uses it, and a caller must be rebuilt to see a change made here. The CS_ values are key
' names, so editing their text changes which keyword a caller writes or looks up.
Namespace Constants
''' <summary>
''' Serves only as a holder of shared constants; it has no instance state, so there is no reason to
''' create an instance.
''' </summary>
Public Class ConnectionConstants

    '-----------------------------------------------------------------
    ' Default Connection Settings
    '-----------------------------------------------------------------
    Public Const DEFAULT_OLAP_PROVIDER_NAME As String = "MSOLAP"
    ''' <summary>
    ''' Points at the local machine by default, so a connection with no server set targets a server
    ''' on the same computer.
    ''' </summary>
    Public Const DEFAULT_OLAP_SERVER_NAME As String = "localhost"
    Public Const DEFAULT_OLAP_DATABASE_NAME As String = ""
    Public Const DEFAULT_OLAP_USER_NAME As String = ""
    Public Const DEFAULT_OLAP_PASSWORD As String = ""
    Public Const DEFAULT_OLAP_ENCRYPTION_PASSWORD As String = ""

    ''' <summary>
    ''' This is the default for the value keyed by CS_LARGE_LEVEL_TRESHOLD below; it is an Integer,
    ''' so it must be turned into text before it goes into a connection string.
    ''' </summary>
    Public Const DEFAULT_LARGE_LEVEL_TRESHOLD As Integer = 100
    ''' <summary>
    ''' The command default (300) is ten times the connection default (30), so running a command is
    ''' allowed far longer than opening the connection.
    ''' </summary>
    Public Const DEFAULT_OLAP_CONNECTION_TIMEOUT As Integer = 30
    Public Const DEFAULT_OLAP_COMMAND_TIMEOUT As Integer = 300
    ''' <summary>
    ''' This is the default paired with the CS_AUTO_SYNC_PERIOD key.
    ''' </summary>
    Public Const DEFAULT_OLAP_AUTO_SYNCH_PERIOD As Integer = 1000
    ''' <summary>
    ''' This is the default paired with the CS_PACKET_SIZE key.
    ''' </summary>
    Public Const DEFAULT_OLAP_PACKET_SIZE As Integer = 4096

    ''' <summary>
    ''' These are the two values offered here for the CS_INTEGRATED_SECURITY key.
    ''' </summary>
    Public Const INTEGRATED_SECURITY_BASIC As String = "Basic"
    Public Const INTEGRATED_SECURITY_SSPI As String = "SSPI"

    ''' <summary>
    ''' These are values for the CS_SSPI key; "Anonymous User" contains a space and must be written
    ''' exactly as shown.
    ''' </summary>
    Public Const SSPI_TYPE_ANONYMOUS_USER As String = "Anonymous User"
    Public Const SSPI_TYPE_KERBEROS As String = "Kerberos"
    Public Const SSPI_TYPE_NEGOTIATE As String = "Negotiate"
    Public Const SSPI_TYPE_NTLM As String = "NTLM"

    ''' <summary>
    ''' These are values for the CS_CONNECT_TO key; the versions are text such as "8.0", not
    ''' numbers, so compare them as strings.
    ''' </summary>
    Public Const CONNECT_TO_DEFAULT As String = "Default"
    Public Const CONNECT_TO_8 As String = "8.0"
    Public Const CONNECT_TO_9 As String = "9.0"

    ''' <summary>
    ''' These are values for the CS_IMPERSONATION_LEVEL key.
    ''' </summary>
    Public Const IMPERSONATION_LEVEL_ANONYMOUS As String = "Anonymous"
    Public Const IMPERSONATION_LEVEL_IDENTIFY As String = "Identify"
    Public Const IMPERSONATION_LEVEL_DELEGATE As String = "Delegate"
    Public Const IMPERSONATION_LEVEL_IMPERSONATE As String = "Impersonate"

    ''' <summary>
    ''' These are values for the CS_PROTECTION_LEVEL key; they are upper case, and the two packet
    ''' levels contain a space.
    ''' </summary>
    Public Const PROTECTION_LEVEL_NONE As String = "NONE"
    Public Const PROTECTION_LEVEL_CONNECT As String = "CONNECT"
    Public Const PROTECTION_LEVEL_PKT_INTEGRITY As String = "PKT INTEGRITY"
    Public Const PROTECTION_LEVEL_PKT_PRIVACY As String = "PKT PRIVACY"

    ''' <summary>
    ''' These are values for the CS_SAFETY_OPTIONS key, held as the digit strings "0" to "3" rather
    ''' than as integers so they go straight into connection string text.
    ''' </summary>
    Public Const SAFETY_OPTIONS_DEFAULT As String = "0"
    Public Const SAFETY_OPTIONS_UNVERIFIED As String = "1"
    Public Const SAFETY_OPTIONS_VERIFIED As String = "2"
    Public Const SAFETY_OPTIONS_EXCLUDE_UDF As String = "3"

    ''' <summary>
    ''' These are values for the CS_PROTOCOL_FORMAT key; "Default" has the same text as
    ''' CONNECT_TO_DEFAULT, but the two belong to different keys.
    ''' </summary>
    Public Const PROTOCOL_FORMAT_DEFAULT As String = "Default"
    Public Const PROTOCOL_FORMAT_BINARY As String = "Binary"
    Public Const PROTOCOL_FORMAT_XML As String = "XML"

    ''' <summary>
    ''' This is a value for the CS_CHARACTER_ENCODING key.
    ''' </summary>
    Public Const CHARACTER_ENCODING_UTF_8 As String = "UTF-8"
    '-----------------------------------------------------------------

    '-----------------------------------------------------------------
    ' Connection String Property Names 
    '-----------------------------------------------------------------
    Public Const CS_EXTENDED_PROPERTIES As String = "Extended Properties"
    ''' <summary>
    ''' Key spacing is not uniform: "Impersonation Level" has a space while "ProtectionLevel" does
    ''' not, so copy the literal text rather than deriving it from the constant name.
    ''' </summary>
    Public Const CS_IMPERSONATION_LEVEL As String = "Impersonation Level"
    Public Const CS_LOCALE_IDENTIFIER As String = "Locale Identifier"
    Public Const CS_MODE As String = "Mode"
    Public Const CS_PROTECTION_LEVEL As String = "ProtectionLevel"

    ''' <summary>
    ''' This key holds the value whose default is DEFAULT_LARGE_LEVEL_TRESHOLD.
    ''' </summary>
    Public Const CS_LARGE_LEVEL_TRESHOLD As String = "Large Level Treshold"
    Public Const CS_APPLICATION_NAME As String = "Application Name"

    Public Const CS_AUTHENTICATED_USER As String = "Authenticated User"
    ''' <summary>
    ''' The constant name says SYNC while its text says "Synch"; this key goes with
    ''' DEFAULT_OLAP_AUTO_SYNCH_PERIOD.
    ''' </summary>
    Public Const CS_AUTO_SYNC_PERIOD As String = "Auto Synch Period"

    Public Const CS_CACHE_MODE As String = "Cache Mode"
    Public Const CS_CACHE_POLICY As String = "Cache Policy"
    Public Const CS_CACHE_RATIO As String = "Cache Ratio"
    ''' <summary>
    ''' "Cache Ratio2" has no space before the 2, and it is a separate key from "Cache Ratio".
    ''' </summary>
    Public Const CS_CACHE_RATIO_2 As String = "Cache Ratio2"
    Public Const CS_CHARACTER_ENCODING As String = "Character Encoding"
    Public Const CS_COMPARE_CASE_NON_SENSITIVE_STRING_FLAGS As String = "CompareCaseNonSensitiveStringFlags"
    Public Const CS_COMPARE_CASE_SENSITIVE_STRING_FLAGS As String = "CompareCaseSensitiveStringFlags"
    Public Const CS_COMPRESSION_LEVEL As String = "Compression Level"
    Public Const CS_CONNECT_TO As String = "ConnectTo"
    ''' <summary>
    ''' CREATECUBE, INSERTINTO, SOURCE_DSN and USEEXISTINGFILE are upper case, unlike most keys
    ''' here.
    ''' </summary>
    Public Const CS_CREATECUBE As String = "CREATECUBE"
    Public Const CS_CUBE As String = "Cube"
    Public Const CS_DATA_SOURCE_INFO As String = "DataSourceInfo"
    Public Const CS_DEBUG_MODE As String = "Debug Mode"
    Public Const CS_DEFAULT_GUID_DIALECT As String = "Default GUID Dialect"
    Public Const CS_DEFAULT_ISOLATION_MODE As String = "Default Isolation Mode"
    Public Const CS_DEFAULT_MDX_VISUAL_MODE As String = "Default MDX Visual Mode"
    Public Const CS_DYNAMIC_DEBUG_LIMIT As String = "Dynamic Debug Limit"

    Public Const CS_EFFECTIVE_USER_NAME As String = "EffectiveUserName"
    Public Const CS_ENCRYPTION_PASSWORD As String = "Encryption Password"
    Public Const CS_ERROR_MESSAGE_MODE As String = "Error Message Mode"

    Public Const CS_INSERTINTO As String = "INSERTINTO"

    Public Const CS_MDX_COMPATIBILITY As String = "MDX Compatibility"
    Public Const CS_MDX_MISSING_MEMBER_MODE As String = "MDX Missing Member Mode"
    Public Const CS_MDX_UNIQUE_NAME_STYLE As String = "MDX Unique Name Style"
    Public Const CS_MINING_LOCATION As String = "Mining Location"

    Public Const CS_NON_EMPTY_TRESHOLD As String = "Non Empty Treshold"

    ''' <summary>
    ''' This key goes with DEFAULT_OLAP_PACKET_SIZE.
    ''' </summary>
    Public Const CS_PACKET_SIZE As String = "Packet Size"
    Public Const CS_PROTOCOL_FORMAT As String = "Protocol Format"

    Public Const CS_REAL_TIME_OLAP As String = "Real Time Olap"
    Public Const CS_RESTRICTED_CLIENT As String = "Restricted Client"
    Public Const CS_ROLES As String = "Roles"

    Public Const CS_SAFETY_OPTIONS As String = "SafetyOptions"
    Public Const CS_SECURED_CELL_VALUE As String = "Secured Cell Value"
    Public Const CS_SHOW_HIDDEN_CUBES As String = "Show Hidden Cubes"
    ''' <summary>
    ''' SOURCE_DSN_SUFFIX is a key of its own, not a variant of SOURCE_DSN.
    ''' </summary>
    Public Const CS_SOURCE_DSN As String = "SOURCE_DSN"
    Public Const CS_SOURCE_DSN_SUFFIX As String = "SOURCE_DSN_SUFFIX"
    Public Const CS_SQL_COMPATIBILITY As String = "Sql Compatibility"

    Public Const CS_SQL_QUERY_MODE As String = "Sql Query Mode"
    Public Const CS_SSPI As String = "SSPI"

    ''' <summary>
    ''' "Timeout" and "Connection Timeout" further down are two distinct keys, so keep them apart
    ''' when matching them with the timeout defaults.
    ''' </summary>
    Public Const CS_TIMEOUT As String = "Timeout"
    Public Const CS_TRANSPORT_COMPRESSION As String = "Transport Compression"

    Public Const CS_USE_FORMULA_CACHE As String = "Use Formula Cache"
    Public Const CS_USE_EXISTING_FILE As String = "USEEXISTINGFILE"

    Public Const CS_WORKSTATION_ID As String = "Workstation ID"

    Public Const CS_USE_ENCRYPTION_FOR_DATA As String = "Use Encryption for Data"
    Public Const CS_CONNECT_TIMEOUT As String = "Connection Timeout"
    Public Const CS_CONNECTION_STRING As String = "ConnectionString"

    Public Const CS_FILE_NAME = "File Name"
    ''' <summary>
    ''' The constant name mentions pooling, but the key text is "OLE DB Services".
    ''' </summary>
    Public Const CS_POOL_OLEDB_SERVICES As String = "OLE DB Services"
    Public Const CS_CACHE_AUTHENTICATION As String = "Cache Authentication"
    Public Const CS_ENCRYPT_PASSWORD As String = "Encrypt Password"
    Public Const CS_INTEGRATED_SECURITY As String = "Integrated Security"
    Public Const CS_MASK_PASSWORD As String = "Mask Password"
    Public Const CS_PASSWORD As String = "Password"
    Public Const CS_PERSIST_ENCRYPTED As String = "Persist Encrypted"
    Public Const CS_PERSIST_SECURITY_INFO As String = "Persist Security Info"
    ''' <summary>
    ''' The key text is "User ID", not "User Name", despite the constant name.
    ''' </summary>
    Public Const CS_USER_NAME As String = "User ID"

    ''' <summary>
    ''' These are the standard OLE DB keywords for the server ("Data Source") and the database
    ''' ("Initial Catalog").
    ''' </summary>
    Public Const CS_DATA_SOURCE = "Data Source"
    Public Const CS_INITIAL_CATALOG = "Initial Catalog"
    Public Const CS_LOCATION = "Location"
    '-----------------------------------------------------------------

    '-----------------------------------------------------------------
    ' Oledb Property Names 
    '-----------------------------------------------------------------
    Public Const CS_PROVIDER_NAME = "Provider"


    '-----------------------------------------------------------------

End Class
End Namespace
