' Callback signature matching OnPivotTableEvents, with a ByRef sender and data.
Namespace Win.OLAP
Public Delegate Sub PivotTableEventHandler(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object)
End Namespace
