' Host contract for 3D graph events; the callback's sender is typed PivotGraph, not PivotGraph3D.
Namespace Win.OLAP
Public Interface IPivotGraph3DEvents

#Region "Versions Methods/Functions "
    '** manages the events
    Sub OnPivotGraph3DEvents(ByRef MySender As PivotGraph, ByVal MyProperty As PivotGraph3DEvents, ByRef MyData As Object)
    ReadOnly Property PivotGraph3D() As PivotGraph3D

#End Region

End Interface
End Namespace
