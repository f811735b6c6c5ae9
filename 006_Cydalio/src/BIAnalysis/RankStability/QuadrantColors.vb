' Enumerates five colour keys, Current and four Low/High pairings, numbered 0 to 4.
Namespace BIAnalysis.RankStability
Public Enum QuadrantColors
    Current
    LowHigh
    HighHigh
    LowLow
    HighLow
End Enum
End Namespace
