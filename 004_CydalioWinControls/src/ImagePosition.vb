''' <summary>
''' The four sides Left, Top, Right and Bottom, with implicit values 0 to 3.
''' </summary>
Public Enum ImagePosition
    Left
    Top
    Right
    Bottom
End Enum
