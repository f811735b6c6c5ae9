' View settings for the 3D plot: fit, box, ceiling and floor flags, colours, interactivity,
' perspective, rotation about X, Y and Z, text rotation, a view code and X and Y scales. Rotations
' are Integers while Perspective and the scales are Single, and there is no Z scale.
Imports System.Drawing

Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DView
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraph3DView
        Property AutoFit() As Boolean
        Property BackColor() As Color
        Property Boxed() As Boolean
        Property CeilingC() As Boolean
        Property CeilingZ() As Boolean
        Property FloorC() As Boolean
        Property FloorZ() As Boolean
        Property ForeColor() As Color
        Property IsInteractive() As Boolean
        Property Perspective() As Single

        Property RotationX() As Integer
        Property RotationY() As Integer
        Property RotationZ() As Integer

        Property TextRotation() As Integer
        Property View3D() As Integer
        Property XScale() As Single
        Property YScale() As Single

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
