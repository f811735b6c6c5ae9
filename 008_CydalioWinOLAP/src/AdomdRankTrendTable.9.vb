' Raises an AddRankQuadrantGraph property-changed event for each queued rank quadrant graph query,
' passing that query along, then empties the collection.
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports System.Xml

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

#Region "Serialization"

    Protected Overrides Sub AddRankQuadrantGraphQueries()
        Dim bRet As Boolean = Me.RankQuadrantGraphQueries.Count > 0
        ' An empty collection returns here, raising nothing.
        If bRet = False Then Return
        For Each RankGraphQuery As RankQuadrantGraphQuery In Me.RankQuadrantGraphQueries
            Me.OnPropertyChanged(Me, RankTrendTableEvents.AddRankQuadrantGraph, RankGraphQuery)
        Next
        ' Clearing after the loop stops a later call from raising the same queries again.
        Me.RankQuadrantGraphQueries.Clear()
    End Sub

#End Region

End Class
