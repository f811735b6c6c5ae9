' Left out (README): the display handlers of another series-style design (SelectedGraph, SeriesStyle.DisplayType, DialogSelectPivotGraphSeries.LoadSeries/SeriesList) that nothing wires.
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.NumericBox
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer
Imports C1.Win.C1Chart
Imports Cydalio.Common.Utility

Partial Public Class GraphSeriesStyleSource
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Two handlers push series display choices onto the selected graph: a combo change writes the
	''' chosen display type into SeriesStyle and reapplies it, while a button opens a series picker
	''' and applies the returned list through PivotGraph. The combo handler does nothing while
	''' mvarFirstPass is set.
	''' </summary>
	Private Sub CboDisplay_SelectedIndexChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		If mvarFirstPass OrElse MySender Is Nothing Then Exit Sub

		If SelectedGraph Is Nothing OrElse SeriesStyle Is Nothing Then Exit Sub
		Try
			SeriesStyle.DisplayType = CboDisplay.SelectedValue_Get
			SelectedGraph.ApplySeriesStyle(SeriesStyle)
		Catch ex As Exception
		End Try
	End Sub



	Private Sub ButtonDisplayMore_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		Dim xase As System.Collections.Generic.List(Of PivotGraphSeries) = Nothing
		Dim xdlg As DialogSelectPivotGraphSeries
		' SelectedGraph must be a PivotGraph here, or the cast throws.
		xdlg = New DialogSelectPivotGraphSeries(mvarCaller, CType(SelectedGraph, PivotGraph))
		Try
			xdlg.LoadSeries()
			xdlg.ShowDialog(Me)
			If xdlg.DialogOk Then
				' On cancel xase stays Nothing, so the check below exits.
				xase = xdlg.SeriesList
			End If
		Finally
			' Disposing in Finally releases the dialog even if LoadSeries or ShowDialog throws.
			If Not xdlg Is Nothing Then
				xdlg.Dispose()
			End If
		End Try

		If xase Is Nothing Then Exit Sub
		If xase.Count <= 0 Then Exit Sub
		If SelectedGraph Is Nothing Then Exit Sub
		CType(SelectedGraph, PivotGraph).SetDisplayForGraph(xase)

	End Sub

End Class
