' Declares eight read-only parts of a pivot graph, from chart and chart area through header,
' footer, legend, label and plot area to visual effects. It has no setters and no BuildString or
' ParseString of its own.
Namespace Graph
Public Interface IPivotGraphSetting

   ReadOnly Property PivotGraphChart() As PivotGraphChart
   ReadOnly Property PivotGraphChartArea() As PivotGraphChartArea
   ReadOnly Property PivotGraphFooter() As PivotGraphFooter
   ReadOnly Property PivotGraphHeader() As PivotGraphHeader
   ReadOnly Property PivotGraphLegend() As PivotGraphLegend
   ReadOnly Property PivotGraphChartLabel() As PivotGraphChartLabel
   ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea
   ReadOnly Property PivotGraphVisualEffects() As PivotGraphVisualEffects

End Interface
End Namespace
