' Single notification kind, ExecutingQuery, passed to PivotGraph event callbacks.
Namespace Win.OLAP
Public Enum PivotGraphEvents
    ExecutingQuery
End Enum
End Namespace
