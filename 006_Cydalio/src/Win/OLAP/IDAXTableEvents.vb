' Host contract that receives DAX table event callbacks and exposes the table it handles.
Namespace Win.OLAP
Public Interface IDAXTableEvents

    Sub OnDAXTableEvents(ByRef MySender As DAXTable, ByVal MyProperty As DAXTableEvents, ByRef MyData As Object)

    ReadOnly Property DAXTable() As DAXTable

End Interface
End Namespace
