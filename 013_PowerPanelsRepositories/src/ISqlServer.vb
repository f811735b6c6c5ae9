''' <summary>
''' A SQL server of a server group.
''' </summary>
Public Interface ISqlServer
    Property ConnectionString() As String
    Property IntegratedLogon() As Boolean
    Property VersionMajor() As Integer
    Property VersionMinor() As Integer
End Interface
