' Appearance settings for a part of the 3D graph: two back colours, border colour, width, style
' and rounding, font, fore colour, and gradient and hatch codes. It also holds alignment and
' rotation, opacity, wrapping and vertical text, with BuildString and ParseString. System.Drawing
' supplies Color and Font.
Imports System.Drawing

Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DStyle
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraph3DStyle
        Property Autowrap() As Boolean
        Property BackColor1() As Color
        Property BackColor2() As Color
        Property BorderColor() As Color
        Property BorderWidth() As Integer
        Property BorderStyle() As Integer
        Property BorderRounding() As Integer
        Property Font() As Font
        Property ForeColor() As Color
        Property Gradient() As Integer
        Property Hatch() As Integer

        Property Horizontal() As Integer
        Property Vertical() As Integer
        Property Rotation() As Integer
        Property ImageAlignment() As Integer
        Property Opaque() As Boolean
        Property VerticalText() As Boolean

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
