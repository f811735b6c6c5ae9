''' <summary>
''' This interface is used to represent the Database object
''' </summary>
Public Interface IDBDatabase
    Inherits IDBBase

    ''' <summary>
    ''' The server on which the current database is present.
    ''' </summary>
    ReadOnly Property Server() As DBServer

    ''' <summary>
    ''' The database's own connection string, kept apart from its server's connection string.
    ''' </summary>
    ReadOnly Property ConnectionString() As String

End Interface
