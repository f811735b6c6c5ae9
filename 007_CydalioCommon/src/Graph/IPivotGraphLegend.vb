' Legend node: setting, style and one PivotGraphLegendProperty, whose interface points back to
' this legend through PivotGraphLegend.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphLegend
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphLegend
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphStyle() As PivotGraphStyle

        ReadOnly Property PivotGraphLegendProperty() As PivotGraphLegendProperty
    End Interface
End Namespace
