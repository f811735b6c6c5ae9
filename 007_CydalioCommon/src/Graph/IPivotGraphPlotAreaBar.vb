' Bar options of the plot area: an appearance code, cluster overlap and width, and multirow and
' 100 percent flags, with BuildString and ParseString. ClusterOverlap and ClusterWidth also appear
' as Integers on IPivotGraphChartGroup.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphPlotAreaBar
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphPlotAreaBar
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea

        Property Appearance() As Integer
        Property ClusterOverlap() As Integer
        Property ClusterWidth() As Integer

        Property Multirow() As Boolean
        Property Is100Percent() As Boolean

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)

    End Interface
End Namespace
