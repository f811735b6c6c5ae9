' Label values: position code, offset, and enabled and connected flags, with BuildString and
' ParseString. Unlike the legend property, it links only to the setting, not back to its label.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphChartLabelProperty
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphChartLabelProperty
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting

        Property Compass() As Integer
        Property Offset() As Integer

        Property Enabled() As Boolean
        Property Connected() As Boolean


        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)

    End Interface
End Namespace
