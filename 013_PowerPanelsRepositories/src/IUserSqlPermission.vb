''' <summary>
''' Holds a server name and login credentials for SQL access.
''' </summary>
Public Interface IUserSqlPermission
    Property ServerName() As String

    Property Username() As String

    Property Password() As String
End Interface
