' Opens the 3D graph styles explorer from the 3D graph settings dialog launcher on the ribbon. The
' explorer is shown only when a current 3D pivot graph exists, and is then loaded with that
' graph's chart styles. ShowExplorer is the helper that makes a docking tab page visible and
' selects it.
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Connection
Imports Lormetro.Core.net2
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Olap.Source
Imports PowerPanels.Repositories
Imports Cydalio.DBServer

Imports Cydalio.Win.Controls.CSharp

Imports Cydalio.ClearView.ContextMenu
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls.Helpers

Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region "   Ribbon Events - 3D Graphs - Popup Dialog"
	Private Sub RGGraph3DSettings_DialogLauncherClick(ByVal MySender As System.Object, ByVal e As EventArgs)
		Dim Graph3D As PivotGraph3D
		' A missing sender or no current 3D graph ends the handler without showing anything.
		If MySender Is Nothing Then
			Return
		End If

		Graph3D = Me.PivotGraph3D
		If Graph3D Is Nothing Then
			Return
		End If

		' The explorer is moved on screen only when it reports being off screen, before it is
		' shown and selected.
		If Not Me.Graph3DStylesExplorer.IsOnScreen() Then
			Me.Graph3DStylesExplorer.MoveOnScreen(True)
		End If

		Me.ShowExplorer(Me.Graph3DStylesExplorer)

		' Styles are loaded after the explorer is shown, with the chart as the selected style
		' target.
		Me.Graph3DStylesExplorer.InitialiseStyles(Graph3D, PivotGraphSelectedStyleEnum.Chart)

	End Sub
#End Region

	''' <summary>
	''' Shows an explorer: its page in the right docking tab is made visible and selected.
	''' </summary>
	Friend Sub ShowExplorer(ByVal MyExplorer As C1.Win.C1Command.C1DockingTabPage)
		' A null page is ignored, so callers can pass an explorer without checking it first.
		If MyExplorer Is Nothing Then Return
		MyExplorer.Visible = True
		Me.DockingTabRight.SelectedTab = MyExplorer
	End Sub
End Class
