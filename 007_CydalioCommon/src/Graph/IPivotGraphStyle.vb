' Declares a style with two back colors, a Font, fore and border colors, an Integer border width,
' and Integer Gradient, Hatch, Horizontal, Vertical, Rotation and BorderStyle values, plus
' BuildString/ParseString. Unlike the other graph interfaces, it has no PivotGraphSetting
' property.
Imports System.Drawing

Namespace Graph
Public Interface IPivotGraphStyle

   Property BackColor1() As Color
   Property BackColor2() As Color
   Property Font() As Font
   Property ForeColor() As Color
   Property BorderColor() As Color
   Property BorderWidth() As Integer
   Property Gradient() As Integer
   Property Hatch() As Integer
   Property Horizontal() As Integer
   Property Vertical() As Integer
   Property Rotation() As Integer
   Property BorderStyle() As Integer

   Function BuildString() As String
   Sub ParseString(ByVal MyString As String)

End Interface
End Namespace
