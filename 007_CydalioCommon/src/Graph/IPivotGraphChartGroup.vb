' One 2D chart group that links back to its PivotGraphChart: a type code, outline and stacking
' flags, outline colour, and cluster overlap and width. It also holds Clockwise, InnerRadius,
' Offset and Start, and BubbleMax and BubbleMin, with BuildString producing a String and
' ParseString accepting one.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphChartGroup
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphChartGroup
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphChart() As PivotGraphChart

        Property Type() As Integer
        Property ShowOutline() As Boolean
        Property ShowStacked() As Boolean

        Property OutlineColor() As System.Drawing.Color
        Property ClusterOverlap() As Integer
        Property ClusterWidth() As Integer

        Property Clockwise() As Boolean
        Property InnerRadius() As Integer
        Property Offset() As Integer
        Property Start() As Integer


        Property BubbleMax() As Integer
        Property BubbleMin() As Integer

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
