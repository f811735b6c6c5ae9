' The 2D chart node: it exposes a PivotGraphSetting, a PivotGraphStyle and two chart groups, 0 and
' 1. IPivotGraphChartGroup points back to its chart through PivotGraphChart.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphChart
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphChart
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphStyle() As PivotGraphStyle

        ReadOnly Property PivotGraphChartGroup0() As PivotGraphChartGroup
        ReadOnly Property PivotGraphChartGroup1() As PivotGraphChartGroup
    End Interface
End Namespace
