' One axis of the 2D chart area: it links to the setting and to its chart area. It holds
' annotation rotation, format and position codes plus flags for major and minor grid, reversal,
' visibility and a scrollbar. BuildString produces a String and ParseString accepts one.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphChartAreaAxis
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphChartAreaAxis
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphChartArea() As PivotGraphChartArea

        Property AnnotationRotation() As Integer
        Property Format() As Integer
        Property Compass() As Integer

        Property GridMajor() As Boolean
        Property GridMinor() As Boolean
        Property Reversed() As Boolean
        Property Visible() As Boolean
        Property Scrollbar() As Boolean


        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
