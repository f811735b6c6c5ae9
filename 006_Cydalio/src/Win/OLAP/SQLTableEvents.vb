Namespace Win.OLAP
''' <summary>
'''     Enumerates the events raised from SQLTable
''' </summary>
Public Enum SQLTableEvents
    ''' <summary>
    ''' The same ten members and values appear in DAXTableEvents and as PivotTableEvents 0 to 9.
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
    OnQueryStarted = AnalysingQuery
    OnQueryExecuting = ExecutingQuery
    OnQueryLoading = DisplayingCellset
    OnQueryExecuted = ExecutionCompleted
    OnQueryError = ExecutionError
End Enum
End Namespace
