''' <summary>
''' Bit flags naming which corners are curved, with each single corner a power of two and each
''' combined member the bitwise OR of its corners.
''' </summary>
<Flags()> _
Public Enum CornerCurveMode
    None = 0
    TopLeft = 1
    TopRight = 2
    TopLeft_TopRight = 3
    BottomLeft = 4
    TopLeft_BottomLeft = 5
    TopRight_BottomLeft = 6
    TopLeft_TopRight_BottomLeft = 7
    BottomRight = 8
    BottomRight_TopLeft = 9
    BottomRight_TopRight = 10
    BottomRight_TopLeft_TopRight = 11
    BottomRight_BottomLeft = 12
    BottomRight_TopLeft_BottomLeft = 13
    BottomRight_TopRight_BottomLeft = 14
    ''' <summary>
    ''' 15 is 1 Or 2 Or 4 Or 8, so All sets every corner bit.
    ''' </summary>
    All = 15
End Enum
