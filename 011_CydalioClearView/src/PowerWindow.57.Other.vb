' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.57.vb.

Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports C1.Win.C1FlexGrid
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Environment
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Input
Imports Cydalio.Win.Connection

Partial Public Class PowerWindow

	''' <summary>
	''' This adds graphs described by the sender's Tag to the selected report sheet. Ribbon buttons
	''' and split buttons set the add flag, while menu items clear it. The Tag must be a 2D or 3D
	''' graph query. The query's own Tag picks the path: a single measure calls AddGraph, after
	''' AddPanel when the flag is set. A measures collection calls AddGraphs with the flag passed
	''' on.
	''' </summary>
	Private Sub OnAddGraphToPanel(ByVal MySender As Object, ByVal e As System.EventArgs)

		Dim MyAdd As Boolean
		Dim MyReportSheet As CVReportSheet
		Dim MySource As Object
		Dim MyPivotGraphQuery As PivotGraphQuery
		Dim MyPivotGraph3DQuery As PivotGraph3DQuery

		If MySender Is Nothing Then
			Exit Sub
		End If

		MySource = Nothing
		MyAdd = False

		' Sender types are matched exactly. Any other sender leaves MySource as Nothing, and the
		' method exits below.
		If MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
			MySource = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag
			MyAdd = True
		ElseIf MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonSplitButton) Then
			MySource = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton).Tag
			MyAdd = True
		ElseIf MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
			MySource = CType(MySender, System.Windows.Forms.ToolStripMenuItem).Tag
			MyAdd = False
		End If

		If MySource Is Nothing Then
			Exit Sub
		End If

		MyReportSheet = SelectedReportSheet()

		If MyReportSheet Is Nothing Then
			Exit Sub
		End If

		Select Case True

			Case MySource.GetType() Is GetType(Cydalio.Solutions.PivotGraphQuery)

				MyPivotGraphQuery = CType(MySource, PivotGraphQuery)

				If MyPivotGraphQuery.Tag Is Nothing Then
					Exit Sub
				End If

				' A query Tag that is neither a PivotMeasure nor a PivotMeasures adds nothing.
				If MyPivotGraphQuery.Tag.GetType() Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
					If MyAdd Then
						If Not MyReportSheet Is Nothing Then
							MyReportSheet.AddPanel()
						End If
					End If
					MyReportSheet.AddGraph(MyPivotGraphQuery)
				ElseIf MyPivotGraphQuery.Tag.GetType() Is GetType(Cydalio.Olap.Data.PivotMeasures) Then
					MyReportSheet.AddGraphs(MyPivotGraphQuery, MyAdd)
				End If

			Case MySource.GetType() Is GetType(Cydalio.Solutions.PivotGraph3DQuery)

				MyPivotGraph3DQuery = CType(MySource, PivotGraph3DQuery)

				If MyPivotGraph3DQuery.Tag Is Nothing Then
					Exit Sub
				End If

				If MyPivotGraph3DQuery.Tag.GetType() Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
					If MyAdd Then
						If Not MyReportSheet Is Nothing Then
							MyReportSheet.AddPanel()
						End If
					End If
					MyReportSheet.AddGraph(MyPivotGraph3DQuery)
				ElseIf MyPivotGraph3DQuery.Tag.GetType() Is GetType(Cydalio.Olap.Data.PivotMeasures) Then
					MyReportSheet.AddGraphs(MyPivotGraph3DQuery, MyAdd)
				End If

		End Select

	End Sub

End Class
