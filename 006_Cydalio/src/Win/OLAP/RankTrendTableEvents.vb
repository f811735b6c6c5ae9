' Notification kinds a rank trend table passes to OnRankTrendTableEvents, covering execution,
' cellset, trend and statistics extraction, member selection and graph requests, numbered 0 for
' None to 19.
Namespace Win.OLAP
''' <summary>
'''     Enumerates the events raised from the RankTrendTable
''' </summary>
Public Enum RankTrendTableEvents
    None
    AnalysingQuery
    AnalyzedQuery
    ExecutingQuery
    DisplayingCellset
    DisplayedCellset
    ExecutionCompleted
    ExecutionError
    ExecutionCancelled
    ExecutionCancelling
    ExtractingCellSet
    ExtractedCellSet
    InternalExecutionCompleted
    ExtractingTrendInfo
    ExtractedTrendInfo
    ExtractingStatistics
    ExtractedStatistics
    MemberSelected
    AddRankQuadrantGraph
    AddCurrentMemberGraph
End Enum
End Namespace
