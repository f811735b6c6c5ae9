' Host contract that receives PivotGraph event callbacks with a ByRef data payload and exposes its
' graph.
Namespace Win.OLAP

Public Interface IPivotGraphEvents

#Region "Versions Methods/Functions "
    ' ** manages the events
    Sub OnPivotGraphEvents(ByRef MySender As PivotGraph, ByVal MyProperty As PivotGraphEvents, ByRef MyData As Object)
    ReadOnly Property PivotGraph() As PivotGraph

#End Region
End Interface
End Namespace
