''' <summary>
''' An OLAP server of a server group.
''' </summary>
Public Interface IOlapServer
    Property ConnectionString() As String
    Property VersionMajor() As Integer
    Property VersionMinor() As Integer
End Interface
