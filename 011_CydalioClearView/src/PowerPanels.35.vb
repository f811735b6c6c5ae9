Imports System.Data.SqlClient
Imports System.Resources

Imports C1.Win.C1Ribbon

Imports Cydalio.Common
Imports Cydalio.Common.Graph

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements IPivotTableEvents
	Implements IDistributionAnalysisEvents
	Implements IDAXTableEvents
	Implements IRankTrendTableEvents
	Implements IPowerPanel
	Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
	Implements ISQLTableEvents
	''' <summary>
	''' Shared click handler for the six area-style ribbon buttons.
	''' </summary>
	Private Sub OnGraphTypeArea(ByVal MySender As Object, ByVal e As EventArgs)
		Dim Graph As PivotGraph
		' A null sender or no current graph returns early, before the ribbon is refreshed.
		If MySender Is Nothing Then
			Return
		End If
		Graph = Me.PivotGraph
		If Graph Is Nothing Then
			Return
		End If

		' Compares the sender by reference against the six buttons in order. A sender that matches
		' none of them leaves the chart type unchanged but still refreshes the ribbon.
		Select Case True
			Case MySender Is RBGraph2dAreaClustered
				Graph.Graph2dType = Graph2dType.AreaClustered
			Case MySender Is RBGraph2dAreaStacked
				Graph.Graph2dType = Graph2dType.AreaStacked
			Case MySender Is RBGraph2dArea100Percent
				Graph.Graph2dType = Graph2dType.Area100Percent
			Case MySender Is RBGraph3dAreaClustered
				Graph.Graph2dType = Graph2dType.Area3dClustered
			Case MySender Is RBGraph3dAreaStacked
				Graph.Graph2dType = Graph2dType.Area3dStacked
			Case MySender Is RBGraph3dArea100Percent
				Graph.Graph2dType = Graph2dType.Area3d100Percent
		End Select
		InitialiseRibbon()
	End Sub

End Class
