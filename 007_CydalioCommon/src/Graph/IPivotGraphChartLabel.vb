' Chart label node: setting, style and one PivotGraphLabelProperty holding the label values; it
' has no string conversion of its own.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphChartLabel
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphChartLabel
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphStyle() As PivotGraphStyle

        ReadOnly Property PivotGraphLabelProperty() As PivotGraphLabelProperty
    End Interface
End Namespace
