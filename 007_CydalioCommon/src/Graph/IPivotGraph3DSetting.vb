' Root of the 3D graph settings: it hands out the chart and area styles, header and footer titles
' each with a style, and the legend with its style. It also exposes the view, ChartStyles, the X,
' Y and Z axes and chart group 0. Every member is read-only, so callers change settings by editing
' the returned objects, not by replacing them.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DSetting
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraph3DSetting
        ReadOnly Property ChartStyle() As PivotGraph3DStyle
        ReadOnly Property AreaStyle() As PivotGraph3DStyle

        ReadOnly Property Header() As PivotGraph3DTitle
        ReadOnly Property HeaderStyle() As PivotGraph3DStyle
        ReadOnly Property Footer() As PivotGraph3DTitle
        ReadOnly Property FooterStyle() As PivotGraph3DStyle

        ReadOnly Property Legend() As PivotGraph3DLegend
        ReadOnly Property LegendStyle() As PivotGraph3DStyle

        ReadOnly Property AreaView() As PivotGraph3DView
        ReadOnly Property ChartStyles() As PivotGraph3DChart3DStyles
        ReadOnly Property AxisX() As PivotGraph3DAxis
        ReadOnly Property AxisY() As PivotGraph3DAxis
        ReadOnly Property AxisZ() As PivotGraph3DAxis
        ReadOnly Property Group0() As PivotGraph3DChartGroup
    End Interface
End Namespace
