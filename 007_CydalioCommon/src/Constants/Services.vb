' Holds Windows service identifiers as constants: short service names, display names for users,
' the pieces for building named-instance service names, the active service database name, and
' numeric control and state codes. Nothing here runs. Callers pass these values to service calls
' or compare them with the status they read back. Short and display names are mostly paired by
' their shared suffix, so adding a service usually means adding both.
Imports Microsoft.VisualBasic

Namespace Constants
    Public Class Services
        ''' <summary>
        ''' The Windows service control manager identifies a service by its short name. The display
        ''' names below are only text for showing to users.
        ''' </summary>
        Public Const SERVICE_NAME_MICROSOFT_SQL_SERVER As String = "MSSQLSERVER"
        Public Const SERVICE_NAME_MICROSOFT_OLAP As String = "MSSQLServerOLAPService"
        Public Const SERVICE_NAME_MICROSOFT_EXCHANGE As String = "MSExchangeIS"
        Public Const SERVICE_NAME_MICROSOFT_EXCHANGE_POP3 As String = "POP3Svc"
        Public Const SERVICE_NAME_MICROSOFT_WEB_SERVER As String = "W3SVC"
        Public Const SERVICE_NAME_MICROSOFT_INDEXING As String = "cisvc"
        Public Const SERVICE_NAME_MICROSOFT_DNS As String = "DNS"
        Public Const SERVICE_NAME_MICROSOFT_FAX As String = "Fax"
        Public Const SERVICE_NAME_MICROSOFT_FIREWALL As String = "Fwsrv"
        Public Const SERVICE_NAME_MICROSOFT_DTC As String = "MSDTC"
        Public Const SERVICE_NAME_MICROSOFT_SAM As String = "SamSs"
        Public Const SERVICE_NAME_MICROSOFT_SPOOLER As String = "Spooler"
        Public Const SERVICE_NAME_MICROSOFT_TAPI As String = "TapiSrv"
        Public Const SERVICE_NAME_MICROSOFT_TERMINAL As String = "TermService"
        Public Const SERVICE_NAME_MICROSOFT_TELNET As String = "TlntSvr"
        Public Const SERVICE_NAME_MICROSOFT_TIME As String = "W32Time"
        Public Const SERVICE_NAME_MICROSOFT_PROXY As String = "W3Proxy"
        Public Const SERVICE_NAME_MICROSOFT_SMART_CARD As String = "SCardSvr"
        Public Const SERVICE_NAME_MICROSOFT_SMTP As String = "SMTPSVC"


        ''' <summary>
        ''' These are fixed strings set here, not read from the system, so they need not match what
        ''' Windows shows for the service.
        ''' </summary>
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_SQL_SERVER As String = "Microsoft SQL Server"
        ''' <summary>
        ''' The suffix here is OLAP_SERVER, while the matching short name uses just OLAP. Code that
        ''' pairs the two by name must allow for this.
        ''' </summary>
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_OLAP_SERVER As String = "Microsoft OLAP Server"
        ''' <summary>
        ''' MSDE has a display name but no matching short-name constant above.
        ''' </summary>
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_MSDE As String = "Microsoft MSDE"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_EXCHANGE As String = "Microsoft Exchange Server"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_EXCHANGE_POP3 As String = "Microsoft Exchange POP3 Service"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_WEB_SERVER As String = "Microsoft WEB Server"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_INDEXING As String = "Microsoft Index Server"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_DNS As String = "Microsoft DNS Server"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_FAX As String = "Microsoft Fax Server"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_FIREWALL As String = "Microsoft Firewall Service"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_DTC As String = "Microsoft Distributed Transaction Coordinator"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_SAM As String = "Microsoft Security Account Manager"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_SPOOLER As String = "Microsoft Print Spooler"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_TAPI As String = "Microsoft TAPI Service"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_TERMINAL As String = "Microsoft Terminal Server"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_TELNET As String = "Microsoft Telnet"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_TIME As String = "Microsoft Time Server"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_PROXY As String = "Microsoft Proxy Service"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_SMART_CARD As String = "Microsoft Smart Card Service"
        Public Const SERVICE_DISPLAY_NAME_MICROSOFT_SMTP As String = "Microsoft SMTP Service"

        ''' <summary>
        ''' A named instance's service name joins the prefix, the delimiter and the instance name.
        ''' For example, "MSSQL" &amp; "$" &amp; "SALES" gives "MSSQL$SALES".
        ''' </summary>
        Public Const SERVICE_NAME_MICROSOFT_SQL_SERVER_INSTANCE As String = "MSSQL"
        Public Const SERVICE_NAME_MICROSOFT_OLAP_INSTANCE As String = "MSOLAP"
        Public Const DEFAULT_SERVICE_INSTANCE_DELIMITER As String = "$"
        ''' <summary>
        ''' This is the text used for the default instance, set apart from named instances by its
        ''' parentheses.
        ''' </summary>
        Public Const DEFAULT_SERVICE_INSTANCE_NAME As String = "(default)"

        ''' <summary>
        ''' This is the name of the database of currently installed services that OpenSCManager
        ''' accepts.
        ''' </summary>
        Public Const SERVICES_ACTIVE_DATABASE As String = "ServicesActive"

        ''' <summary>
        ''' Codes 1 to 5 equal the Win32 SERVICE_CONTROL_* values sent to a running service through
        ''' ControlService.
        ''' </summary>
        Public Const SERVICE_CONTROL_STOP As Integer = &H1
        Public Const SERVICE_CONTROL_PAUSE As Integer = &H2
        Public Const SERVICE_CONTROL_CONTINUE As Integer = &H3
        Public Const SERVICE_CONTROL_INTERROGATE As Integer = &H4
        Public Const SERVICE_CONTROL_SHUTDOWN As Integer = &H5
        ''' <summary>
        ''' This code is written in decimal and leaves a gap after SHUTDOWN's 5. The control codes
        ''' therefore do not form a continuous range, so they should not be checked with a range
        ''' test.
        ''' </summary>
        Public Const SERVICE_CONTROL_START As Integer = 9

        ''' <summary>
        ''' Codes 1 to 7 equal the Win32 dwCurrentState values in SERVICE_STATUS. A status of
        ''' START_PENDING or STOP_PENDING is a transition, so polling must continue until RUNNING or
        ''' STOPPED is seen.
        ''' </summary>
        Public Const SERVICE_STOPPED As Integer = &H1
        Public Const SERVICE_START_PENDING As Integer = &H2
        Public Const SERVICE_STOP_PENDING As Integer = &H3
        ''' <summary>
        ''' RUNNING is 4 but STOP_PENDING is 3, so comparing sizes cannot tell a running service
        ''' from a stopping one.
        ''' </summary>
        Public Const SERVICE_RUNNING As Integer = &H4
        Public Const SERVICE_CONTINUE_PENDING As Integer = &H5
        Public Const SERVICE_PAUSE_PENDING As Integer = &H6
        Public Const SERVICE_PAUSED As Integer = &H7
    End Class
End Namespace
