Namespace Win.OLAP
Public Enum DAXTableEvents
    ''' <summary>
    ''' Members 0 to 9 match SQLTableEvents and the first ten PivotTableEvents by name and value.
    ''' </summary>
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
End Enum
End Namespace
