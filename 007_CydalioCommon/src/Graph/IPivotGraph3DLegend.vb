' Legend settings for the 3D graph: position and orientation as Integer codes, visibility, a type
' code and text, with BuildString and ParseString. It repeats the Compass, Visible and Text
' members of IPivotGraph3DTitle.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DLegend
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraph3DLegend
        Property Compass() As Integer
        Property Orientation() As Integer
        Property Visible() As Boolean
        Property Type() As Integer
        Property Text() As String

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
