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
    ''' <summary>
    ''' Handled by the SQL editor's status bar (011 PowerSQLEditor.5); nothing raises them yet.
    ''' </summary>
    Preparing
    SqlCommand
    ErrMessage
End Enum
End Namespace
