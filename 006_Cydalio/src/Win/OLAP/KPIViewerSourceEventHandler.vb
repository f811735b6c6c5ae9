' KPI viewer callback; handlers may reassign the ByRef sender and data.
Namespace Win.OLAP
Public Delegate Sub KPIViewerSourceEventHandler(ByRef MySender As KPIViewerSource, ByVal MyProperty As KPIViewerSourceProperty, ByRef MyData As Object)
End Namespace
