''' <summary>
''' A control that can draw a border of a given colour around itself.
''' </summary>
Public Interface IDrawBorder
    Property DrawBorder() As Boolean
    Property DrawBorderColor() As Color
End Interface
