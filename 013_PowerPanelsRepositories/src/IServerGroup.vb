''' <summary>
''' A group of the SQL and OLAP servers the repository lists.
''' </summary>
Public Interface IServerGroup
    ReadOnly Property OlapServers() As List(Of OlapServer)
    ReadOnly Property SqlServers() As List(Of SqlServer)
End Interface
