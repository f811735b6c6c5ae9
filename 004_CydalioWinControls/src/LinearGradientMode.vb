''' <summary>
''' Five gradient directions valued 0 to 4, where None comes last and so is 4, not 0.
''' </summary>
Public Enum LinearGradientMode
    Horizontal
    Vertical
    ForwardDiagonal
    BackwardDiagonal
    None
End Enum
