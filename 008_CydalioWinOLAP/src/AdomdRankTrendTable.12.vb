' Adds a private delegate type for ADOMD.NET cell set handlers to the partial AdomdRankTrendTable
' class, which extends RankTrendTable.
Imports System.Xml
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.Strings
Imports Cydalio.BIAnalysis.RankStability
Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable
#Region "Query with Rank Quadrant graph info"
    'Parse pivot graph nodes
#End Region

    ''' <summary>
    ''' Fits any Sub taking a CellSet, an ApplicationError and two Boolean flags, so such a handler
    ''' can be stored and called through one reference.
    ''' </summary>
    Private Delegate Sub GUICellSet(ByVal MyCellSet As CellSet, ByVal MyLastError As ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)
End Class
