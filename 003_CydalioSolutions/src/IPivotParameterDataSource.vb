' Describes where substitution values are read from: type, display name, server, database and cube
' names, and a connection string. UserName and Password are read-only.
Imports Cydalio.Connectors

Public Interface IPivotParameterDataSource

    Property Type As String
    Property DataSourceID As String
    Property DisplayName As String
    Property ServerName As String
    Property DatabaseName As String
    Property CubeName As String
    ReadOnly Property UserName As String
    ReadOnly Property Password As String
    Property ConnectionString As String
    ReadOnly Property IsValid As Boolean

End Interface
