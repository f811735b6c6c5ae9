' Chart area of the 2D graph: setting, style and three axes of type PivotGraphChartAreaAxis, for
' X, Y and a second Y. The axis interface points back here through PivotGraphChartArea.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphChartArea
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphChartArea
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphStyle() As PivotGraphStyle

        ReadOnly Property PivotGraphChartAreaAxisX() As PivotGraphChartAreaAxis
        ReadOnly Property PivotGraphChartAreaAxisY() As PivotGraphChartAreaAxis
        ReadOnly Property PivotGraphChartAreaAxisY2() As PivotGraphChartAreaAxis
    End Interface
End Namespace
