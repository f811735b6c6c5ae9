''' <summary>
''' Pairs an OLAP server name with the role name held on it.
''' </summary>
Public Interface IUserOlapPermission

    Property ServerName() As String

    Property RoleName() As String
End Interface
