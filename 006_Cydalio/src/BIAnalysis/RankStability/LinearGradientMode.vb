Namespace BIAnalysis.RankStability
''' <summary>
'''     Specifies the direction of a linear gradient
''' </summary>
Public Enum LinearGradientMode
    ''' <summary>
    ''' Values 0 to 3 follow the order of System.Drawing.Drawing2D.LinearGradientMode, but None (4)
    ''' has no counterpart there.
    ''' </summary>
    Horizontal
    Vertical
    ForwardDiagonal
    BackwardDiagonal
    None
End Enum
End Namespace
