' Left out (README): members called by nothing that builds (the exception edit, remove and view buttons are made only by the left-out InitialiseConditionalMenus pieces) and resting on names of another design; moved line for line from PowerPanels.3.vb.
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

	Private Sub OnEditException(ByVal MySender As Object, ByVal e As EventArgs)
		If MySender Is Nothing Then Return
		' Only an exact RibbonButton sender is handled; a derived button type returns here.
		If MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then Return
		Dim Item As C1.Win.C1Ribbon.RibbonButton = CType(MySender, C1.Win.C1Ribbon.RibbonButton)
		If Item.Tag Is Nothing Then Return
		If Me.DV Is Nothing Then Return
		If Item.Tag.GetType Is GetType(PivotException) Then
			Me.DV.TableOperation(PivotTableOperations.EditException, Item.Tag)
		ElseIf Item.Tag.GetType Is GetType(PivotMeasure) Then
			Me.RBMeasures_SelectedItemChanged(CType(Item.Tag, PivotMeasure))
		End If
	End Sub

	Private Sub OnRemoveException(ByVal MySender As Object, ByVal e As EventArgs)
		If MySender Is Nothing Then Return
		If MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then Return
		Dim Item As C1.Win.C1Ribbon.RibbonButton = CType(MySender, C1.Win.C1Ribbon.RibbonButton)
		If Item.Tag Is Nothing Then Return
		If Me.DV Is Nothing Then Return
		If Item.Tag.GetType Is GetType(PivotException) Then
			Me.DV.TableOperation(PivotTableOperations.RemoveException, Item.Tag)
		ElseIf Item.Tag.GetType Is GetType(PivotMeasure) Then
			Me.DV.TableOperation(PivotTableOperations.RemoveException, Item.Tag)
		End If
	End Sub

	Private Sub OnViewException(ByVal MySender As Object, ByVal e As EventArgs)
		If MySender Is Nothing Then Return
		If MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then Return
		Dim Item As C1.Win.C1Ribbon.RibbonButton = CType(MySender, C1.Win.C1Ribbon.RibbonButton)
		If Item.Tag Is Nothing Then Return
		If Me.DV Is Nothing Then Return
		If Item.Tag.GetType IsNot GetType(PivotException) Then Return
		' The explorer is shown and activated before its grid is asked to show the exception.
		Me.OnRBExplorerConditional(Nothing, EventArgs.Empty)
		Me.ConditionalExplorer.ConditionalGrid.ShowException(Me.DV, CType(Item.Tag, PivotException))
	End Sub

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
