''' <summary>
''' The interface to represent all the procedures in the Database.
''' </summary>
Public Interface IDBProcedure
    Inherits IDBBase

    ''' <summary>
    ''' The database in which this procedure is present.
    ''' </summary>
    ReadOnly Property DBDatabase() As DBDatabase


    ''' <summary>
    ''' The current schema in which this procedure is present.
    ''' </summary>
    Property Schema() As String

End Interface
