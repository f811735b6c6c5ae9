' Describes a connection to a database server. It gives the display, domain, server, database and
' user identity and credentials, the server object and whether authentication succeeded. It also
' exposes the user, report and server group collections, plus refresh and disconnect operations.
Imports PowerPanels.DBServers

Public Interface IRepository
    ReadOnly Property DisplayName() As String
    ReadOnly Property DomainName() As String
    ReadOnly Property ServerName() As String
    ReadOnly Property DatabaseName() As String
    ReadOnly Property UserName() As String
    ReadOnly Property Password() As String
    ReadOnly Property UserGUID() As Guid

    ReadOnly Property Server() As CPServer
    ReadOnly Property Authenticated() As Boolean

    ReadOnly Property UserGroups() As UserGroups
    ReadOnly Property ReportGroups() As ReportGroups
    ReadOnly Property ServerGroups() As ServerGroups
    Sub Refresh()
    Sub Disconnect()
End Interface
