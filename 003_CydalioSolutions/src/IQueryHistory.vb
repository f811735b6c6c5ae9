' Navigates a query's recorded pivot histories. It exposes the current index, the PivotHistories
' collection and a flag that says whether history is on. It offers First, Previous, Next and Last
' moves, and each move is paired with a read-only Is...Enabled flag that a caller can check before
' calling it.
Imports Cydalio.Olap.Data

Public Interface IQueryHistory

    '*****************************************************************
    '' Query History Properties
    '*****************************************************************

    ReadOnly Property CurrentHistoryIndex As Integer
    ReadOnly Property PivotHistories() As PivotHistories
    ReadOnly Property IsHistoryOn() As Boolean
    ReadOnly Property IsMoveFirstEnabled() As Boolean
    ReadOnly Property IsMovePreviousEnabled() As Boolean
    ReadOnly Property IsMoveNextEnabled() As Boolean
    ReadOnly Property IsMoveLastEnabled() As Boolean

    '*****************************************************************
    '' Query History Methods
    '*****************************************************************

    Sub MoveFirst()
    Sub MovePrevious()
    Sub MoveNext()
    Sub MoveLast()

End Interface
