''' <summary>
''' Adds server credentials, connection string, logon mode and server kind to IDBBase, plus testing
''' a caller-supplied connection string.
''' </summary>
Public Interface IDBServer
    Inherits IDBBase

    ReadOnly Property UserID() As String
    ReadOnly Property Password() As String
    ReadOnly Property ConnectionString() As String
    ReadOnly Property LogonMode() As UserLogonMode
    ReadOnly Property ServerType() As ServerEnum

    Function TestDBConnection(ByVal MyConnectionString As String) As Boolean

End Interface
