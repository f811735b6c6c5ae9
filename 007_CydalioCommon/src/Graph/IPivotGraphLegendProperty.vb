' Legend values: position and orientation codes, and enabled and reversed flags, with BuildString
' producing a String and ParseString accepting one. It links to both the setting and its owning
' legend.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphLegendProperty
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphLegendProperty
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphLegend() As PivotGraphLegend

        Property Compass() As Integer
        Property Orientation() As Integer

        Property Enabled() As Boolean
        Property Reversed() As Boolean

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
