''' <summary>
''' The interface to represent the View object in the Database server
''' </summary>
Public Interface IDBView
    Inherits IDBBase

    ''' <summary>
    ''' The database in which this View is present.
    ''' </summary>
    ReadOnly Property DBDatabase() As DBDatabase

    ''' <summary>
    ''' The schema in which this View is present.
    ''' </summary>
    Property Schema() As String

End Interface
