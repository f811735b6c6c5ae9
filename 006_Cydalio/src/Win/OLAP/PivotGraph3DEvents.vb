' Single notification kind, ExecutingQuery, for 3D graph event callbacks.
Namespace Win.OLAP
Public Enum PivotGraph3DEvents
    ExecutingQuery
End Enum
End Namespace
