' Line and symbol settings for one chart style: three System.Drawing colours, line pattern and
' thickness, and symbol shape, size and outline width. BuildString produces a String and
' ParseString accepts one.
Imports System.Drawing

Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DChart3DStyle
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraph3DChart3DStyle
        Property LineColor() As Color
        Property LinePattern() As Integer
        Property LineThickness() As Single
        Property SymbolColor() As Color
        Property SymbolOutlineColor() As Color
        Property SymbolOutlineWidth() As Integer
        Property SymbolShape() As Integer
        Property SymbolSize() As Integer

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
