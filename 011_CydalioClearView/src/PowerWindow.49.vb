' Opens the 3D graph styles explorer in the left docking area when the 3D graph settings launcher
' is clicked, loading chart-level styles for the form's current 3D pivot graph.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report

Imports Lormetro.Core.net2, Lormetro.Client.net2
Imports Lormetro.Core.Data

Imports Cydalio.Win.Connection
Imports Cydalio.Common.ProductLicensing
Imports Cydalio.DBServer

Imports Cydalio.Win.OLAP

Imports PowerPanels.Repositories

Imports PowerPanels.Controller
Imports PowerPanels.Controller.Library

Imports Cydalio.Common.Constants

Imports Cydalio.Win.Controls
Imports Cydalio.ReportingServices
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.CSharp



Partial Public Class PowerWindow
	Inherits C1RibbonForm

#Region " Declarations "

#Region " Properties "

	''' <summary>
	''' Auto-implemented value for the localization interface, so the form's selected language can
	''' be read and set through that interface.
	''' </summary>
	Public Property Languages As LanguageEnum Implements Cydalio.Common.ILocalization.Languages

#End Region

#End Region

#Region " Pivot Graph 3D Events "

#Region " DateGrouping "

	''' <summary>
	''' Returns without doing anything when there is no sender or no 3D pivot graph, so the explorer
	''' is never loaded without a chart.
	''' </summary>
	Private Sub RGGraph3DSettings_DialogLauncherClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		If MySender Is Nothing Then Exit Sub
		Dim MyPivotGraph3D As PivotGraph3D = Me.PivotGraph3D
		If MyPivotGraph3D Is Nothing Then Exit Sub
		' The explorer is made visible before it becomes the left dock's selected tab.
		If Not Graph3DStylesExplorer.Visible Then Graph3DStylesExplorer.Visible = True
		Me.DockingTabLeft.SelectedTab = Graph3DStylesExplorer
		' Styles load for the whole chart, not a single element.
		Graph3DStylesExplorer.InitialiseStyles(MyPivotGraph3D, PivotGraphSelectedStyleEnum.Chart)
	End Sub

#End Region

#End Region

End Class
