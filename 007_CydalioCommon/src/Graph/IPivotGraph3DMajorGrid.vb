' Major grid settings with one Boolean per plane, XY, XZ and YZ, so a grid can show on several
' planes at once. It also holds line colour, pattern and thickness, with BuildString producing a
' String and ParseString accepting one.
Imports System.Drawing

Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DMajorGrid
    '—————————————————————————————————————————————————————————————————————————————————

    Public Interface IPivotGraph3DMajorGrid
        Property IsOnXYPlane() As Boolean
        Property IsOnXZPlane() As Boolean
        Property IsOnYZPlane() As Boolean

        Property LineColor() As Color
        Property LinePattern() As Integer
        Property LineThickness() As Single

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
