' Gives the rank-trend part of the panel two read-only accessors that forward straight to the
' RankTrendTable control, so callers reach its quadrant graph and report form without going
' through the table.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.OlapParser
Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.FunctionLibrary
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports C1.Win.C1Report
Imports Lormetro.Client.Net2
Imports Lormetro.Core.Net2
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Enumerations
Imports Cydalio.OlapServer
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Input
Imports C1.C1Excel
Imports C1.Win.C1Chart3D
Imports PowerPanels.Repositories

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Win.OLAP.IPivotTableEvents, Win.OLAP.IDistributionAnalysisEvents, Win.OLAP.IDAXTableEvents, Win.OLAP.IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, Win.OLAP.ISQLTableEvents

#Region "Rank Trend"

    ''' <summary>
    ''' Nothing is cached here: each read calls GetRankQuadrantGraph on RankTrendTable again, so
    ''' callers get whatever the table returns at that moment.
    ''' </summary>
    Public ReadOnly Property RankQuadrantGraph() As BIAnalysis.RankStability.RankQuadrantGraph
        Get
            Return RankTrendTable.GetRankQuadrantGraph
        End Get
    End Property

    ''' <summary>
    ''' Hands back the table's RepForm member as it stands, with no creation or null check of its
    ''' own.
    ''' </summary>
    Public ReadOnly Property RankTrendExplorer() As RankTrendExplorer
        Get
            Return RankTrendTable.RepForm
        End Get

    End Property

#End Region

End Class
