' Plot area node: setting and style plus four parts, which are a 3D view, bar options, pie options
' and a fill style. IPivotGraphPlotAreaBar points back here through PivotGraphPlotArea.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphPlotArea 
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphPlotArea
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphStyle() As PivotGraphStyle

        ReadOnly Property PivotGraphPlotAreaView3D() As PivotGraphPlotAreaView3D
        ReadOnly Property PivotGraphPlotAreaBar() As PivotGraphPlotAreaBar
        ReadOnly Property PivotGraphPlotAreaPie() As PivotGraphPlotAreaPie
        ReadOnly Property PivotGraphPlotAreaFillStyle() As PivotGraphPlotAreaFillStyle

    End Interface
End Namespace
