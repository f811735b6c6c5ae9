' Same signature as PivotTableEventHandler, reusing PivotTableEvents as the notification kind.
Namespace Win.OLAP
Public Delegate Sub PivotTableMouse(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object)
End Namespace
