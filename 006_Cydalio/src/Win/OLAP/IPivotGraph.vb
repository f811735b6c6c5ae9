' Implementers prepare a pivot graph query for a given panel ID and report their own panel ID and
' a source panel ID.
Imports Cydalio.BIAnalysis.DataAnalysis
Imports Cydalio.BIAnalysis.DataAnalysis.StatisticalTests
Namespace Win.OLAP
    Public Interface IPivotGraph
        Sub PreparePivotGraphQuery(ByVal MyPanelID As String)
        ReadOnly Property PanelID() As String
        ReadOnly Property SourcePanelID() As String

    End Interface
End Namespace
