Namespace Network
    ''' <summary>
    ''' Name resolution for the service and server classes, through System.Net.Dns.
    ''' </summary>
    Public Class DnsHelper
        ''' <summary>
        ''' True for a host name or an IP address as DNS takes it; False for a qualified NetBIOS
        ''' name such as "DOMAIN\SERVER".
        ''' </summary>
        Public Shared Function IsValidDnsName(ByVal Name As String) As Boolean
            Return Not String.IsNullOrEmpty(Name) AndAlso System.Uri.CheckHostName(Name) <> System.UriHostNameType.Unknown
        End Function

        Public Shared Function GetRemoteHostName(ByVal Name As String) As String
            Return System.Net.Dns.GetHostEntry(Name).HostName
        End Function

        Public Shared Function GetRemoteHostIPAddress(ByVal Name As String) As String()
            Return Array.ConvertAll(System.Net.Dns.GetHostAddresses(Name), Function(Address) Address.ToString())
        End Function
    End Class
End Namespace
