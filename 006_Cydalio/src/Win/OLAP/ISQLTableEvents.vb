' Host contract that receives SQL table event callbacks and exposes the table it handles.
Namespace Win.OLAP
Public Interface ISQLTableEvents

    Sub OnSQLTableEvents(ByRef MySender As SQLTable, ByVal MyProperty As SQLTableEvents, ByRef MyData As Object)

    ReadOnly Property SQLTable() As SQLTable

End Interface
End Namespace
