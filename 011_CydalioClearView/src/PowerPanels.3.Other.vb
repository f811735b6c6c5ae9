' Left out (README): members called by nothing that builds and resting on names of another design (DV, DialogSelectPivotMeasure's Initialize and Start, ExplorersManagerV2012); moved line for line from PowerPanels.3.vb. The exception edit, remove and view handlers stand in PowerPanels.3.vb again, on the built window's names.
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

	Private Sub OnExceptionSelectedMeasure(ByVal MySender As Object, ByVal e As EventArgs)
		' A Nothing DV gives a Nothing table and the handler returns.
		Dim Table As PivotTable = CType(Me.DV, PivotTable)
		If Table Is Nothing Then Return
		If Table.SelectedMeasures Is Nothing Then Return
		If Table.SelectedMeasures.Count <= 0 Then Return

		' The dialog receives the Clone result, not Table.SelectedMeasures itself.
		Dim Measures As PivotMeasures = CType(Table.SelectedMeasures.Clone(), PivotMeasures)
		If Measures Is Nothing Then Return
		If Measures.Count <= 0 Then Return

		Dim ItemDrop As DialogSelectPivotMeasure
		Dim Measure As PivotMeasure = Nothing
		ItemDrop = New DialogSelectPivotMeasure(Me.ColorSchema)
		Try
			ItemDrop.Initialize(Me.ImageList, Measures)
			ItemDrop.Start(Me)
			If ItemDrop.DialogOk Then
				Measure = CType(ItemDrop.GetResult(), PivotMeasure)
			End If
		Finally
			' Disposal sits in Finally so the dialog is released even if Start throws.
			If ItemDrop IsNot Nothing Then ItemDrop.Dispose()
		End Try
		' A cancelled dialog or an empty result leaves Measure as Nothing, and nothing is
		' selected.
		If Measure Is Nothing Then Return
		Me.RBMeasures_SelectedItemChanged(Measure)
	End Sub

	Private Sub OnRBExplorerConditional(ByVal MySender As Object, ByVal e As EventArgs)
		' Visible is only set when the explorer is hidden; activation happens either way.
		If Not Me.ConditionalExplorer.Visible Then
			Me.ConditionalExplorer.Visible = True
		End If
		Me.ExplorersManagerV2012.Activate(Me.ConditionalExplorer)
	End Sub

End Class
