' Unknown is the default value 0, and quadrants 1 to 4 match their enum values.
Namespace BIAnalysis.RankStability
Public Enum RSQuadrantEnum
    Unknown
    LowRankHighStability 'quadrant 1
    HighRankHighStability 'quadrant 2
    LowRankLowStability 'quadrant 3
    HighRankLowtability 'quadrant 4
End Enum
End Namespace
