''' <summary>
''' The interface to represent a function in the database which can be called
''' using the function name as a method.
''' </summary>
Public Interface IDBFunction
    Inherits IDBBase

    ''' <summary>
    ''' The database in which the function is present.
    ''' </summary>
    ReadOnly Property DBDatabase() As DBDatabase


    ''' <summary>
    ''' The current schema in which this function is present.
    ''' </summary>
    Property Schema() As String

End Interface
