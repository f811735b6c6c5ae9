' Shared string constants that name property keys for Olap connection and server values. Code that
' stores and reads a key by one of these constants depends on its exact spelling, so changing a
' value changes the key used everywhere it is referenced.
Imports System

Namespace Connectors.Olap

    Public Class OlapPropertyConstants
        Public Const OPC_DOMAIN_NAME As String = "DomainName"
        Public Const OPC_NETWORK_NAME As String = "NetworkName"
        Public Const OPC_INSTANCE_NAME As String = "InstanceName"
        Public Const OPC_PASSWORD_STRING As String = "PassWordstring"
        Public Const OPC_CONNECTION_STRING As String = "ConnectionString"
        Public Const OPC_IS_AVAILABLE As String = "IsAvaliable"
        Public Const OPC_TRESHOLD As String = "Treshold"
        Public Const OPC_CLIENT_VERSION As String = "ClientVersion"
        Public Const OPC_SERVER_VERSION As String = "ProviderVersion"
        Public Const OPC_PROVIDER_VERSION As String = "ServerVersion"

        Public Const OPC_SESSION_ID As String = "SessionID"

        Public Const OPC_IS_CUBE As String = "IsCube"

    End Class
End Namespace
