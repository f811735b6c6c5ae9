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
    ''' <summary>
    ''' Handled by the DAX editor's status bar (011 PowerDAXEditor.5); nothing raises them yet.
    ''' </summary>
    onProgress
    onFinished
End Enum
End Namespace
