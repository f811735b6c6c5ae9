' Notification kinds a KPI viewer source passes to its handler, spanning analysis, execution,
' display and errors.
Namespace Win.OLAP
Public Enum KPIViewerSourceProperty
    Analysing
    Analysed
    Executed
    ExecutingQuery
    ExecutionCancelled
    ExecutionCancelling
    ExecutionCompleted
    Displaying
    Displayed
    PreparingData
    PreparedData
    NoResults
    ExecutionError
End Enum
End Namespace
