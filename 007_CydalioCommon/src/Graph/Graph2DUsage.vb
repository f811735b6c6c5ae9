' Six usages numbered from Normal at 0 to Pareto at 5 in declaration order; an unassigned value
' means Normal.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM Graph2DUsage
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum Graph2DUsage
        Normal
        RankData
        TrendData
        TrendRank
        Segments
        Pareto
    End Enum
End Namespace
