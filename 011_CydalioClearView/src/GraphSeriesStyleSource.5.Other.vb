' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from GraphSeriesStyleSource.5.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.NumericBox
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer
Imports C1.Win.C1Chart
Imports Cydalio.Common.Utility

Partial Public Class GraphSeriesStyleSource

	Private Sub ApplySeriesChanges()
		If SeriesStyle Is Nothing OrElse SelectedGraph Is Nothing Then Exit Sub

		' Raising the flag makes the change handlers here exit early, so any events fired
		' while every series is restyled don't apply the style again.
		mvarFirstPass = True
		SelectedGraph.ApplySeriesStyleToAll(SeriesStyle, _
		ICHType.Checked, _
		ICHGradient.Checked, _
		ICHHatch.Checked, _
		ICHPattern.Checked, _
		ICHThickness.Checked, _
		ICHShape.Checked, _
		ICHSize.Checked)
		mvarFirstPass = False
	End Sub

	Private Sub INBThickness_ValueChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		If MySender Is Nothing OrElse SeriesStyle Is Nothing OrElse mvarFirstPass Then Exit Sub

		' Both box values are copied, so the style matches both boxes whichever one changed.
		SeriesStyle.Thickness = CInt(INBThickness.Value)
		SeriesStyle.SymbolSize = CInt(INBSymbolSize.Value)

		'just a quick addition to get the thickness change applied to the series.
		ApplySeriesChanges()
	End Sub

End Class
