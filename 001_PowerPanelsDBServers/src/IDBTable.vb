''' <summary>
''' The interface to represent the Table object in the Database server.
''' </summary>
Public Interface IDBTable
    Inherits IDBBase

    ''' <summary>
    ''' The Database in which the table is present.
    ''' </summary>
    ReadOnly Property DBDatabase() As DBDatabase


    ''' <summary>
    ''' The schema in which the current table is present.
    ''' </summary>
    Property Schema() As String

End Interface
