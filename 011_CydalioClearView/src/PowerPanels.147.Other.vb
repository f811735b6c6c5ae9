' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.147.vb.

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.ComponentModel
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.DBServer
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Source
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Ribbon
Imports Lormetro.Client.net2.Tree
Imports C1.Win.C1Input
Imports System.Deployment.Application
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports Lormetro.Client.net2.Comm
Imports Cydalio.Common.Data
Imports Cydalio.Win.Controls.CSharp
Imports System.Drawing.Drawing2D
Imports Cydalio.BIAnalysis.SlideAnalysis

Partial Public Class PowerPanels

	Friend Shared Sub ChangeSourceLocalization(ByVal b As Constants.LanguageEnum)
		Cydalio.Win.OLAP.Source.SourceHelper.ChangeLocalization(b)
	End Sub

	''' <summary>
	''' b must be the SegmentationExplorer instance returned by GetSegmentationExplorer.
	''' </summary>
	Friend Shared Sub SetSegmentationExplorerLocalization(ByVal b As Object)
		DirectCast(b, SegmentationExplorer).SetLocalization()
	End Sub

	Friend Shared Sub CallPreparePastePanelMenus(ByVal b As Object)
		DirectCast(b, PowerPanels).PreparePastePanelMenus()
	End Sub

End Class
