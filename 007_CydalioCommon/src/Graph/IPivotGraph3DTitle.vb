' A title for the 3D graph: position code, visibility and text, with BuildString and ParseString.
' IPivotGraph3DSetting uses PivotGraph3DTitle for both Header and Footer.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DTitle
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraph3DTitle
        Property Compass() As Integer
        Property Visible() As Boolean
        Property Text() As String

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
