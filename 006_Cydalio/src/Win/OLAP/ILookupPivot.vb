Namespace Win.OLAP
''' <summary>
''' A report that builds the chart for a graph query of its own.
''' </summary>
Public Interface ILookupPivot
    Function GetPivotGraph(ByVal MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting, ByVal MyQuery As Cydalio.Solutions.PivotGraphQuery) As PivotGraph
End Interface
End Namespace
