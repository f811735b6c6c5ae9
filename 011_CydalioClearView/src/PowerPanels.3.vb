Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm

	Private Sub OnCreateException(ByVal MySender As Object, ByVal e As EventArgs)
		If Me.RBMeasures.Tag Is Nothing Then Return
		' The exact type must match: a Tag holding a subclass of PivotMeasure is ignored, as
		' in the direct handler.
		If Me.RBMeasures.Tag.GetType IsNot GetType(PivotMeasure) Then Return
		If Me.DV Is Nothing Then Return
		' The measure itself is passed to CreateException, whereas OnCreateExceptionDirect
		' builds a filled PivotException first.
		Me.DV.TableOperation(PivotTableOperations.CreateException, Me.RBMeasures.Tag)
	End Sub

	Private Sub OnCreateExceptionDirect(ByVal MySender As Object, ByVal e As EventArgs)
		If MySender Is Nothing Then Return
		If Me.DV Is Nothing Then Return
		If Me.RBMeasures.Tag Is Nothing Then Return
		If Me.RBMeasures.Tag.GetType IsNot GetType(PivotMeasure) Then Return

		Dim Exception As New PivotException(CType(Me.RBMeasures.Tag, PivotMeasure).UniqueName)
		Exception.MeasureCaption = CType(Me.RBMeasures.Tag, PivotMeasure).Caption
		Exception.AveExcludeException = False
		' ExceptionType starts as None, so a sender that matches none of the ten buttons
		' leaves it None and the check after the chain returns without creating anything.
		Exception.ExceptionType = PivotExceptionConnector.PEC_None
		Exception.HighFont = Me.DV.Font
		Exception.HighBackColor = Color.LightGreen
		Exception.HighForeColor = Color.Black
		Exception.LowFont = Me.DV.Font
		Exception.LowBackColor = Color.LightPink
		Exception.LowForeColor = Color.Black

		' Each button fixes the rule kind and its size, e.g. Top 25 Percent gives TopPercent
		' with 25, Bottom 10 Items gives BottomItems with 10.
		If MySender Is Me.RBExceptionTop10Items Then
			Exception.ExceptionType = PivotExceptionConnector.TopItems
			Exception.ExceptionMeasureType = 10
		ElseIf MySender Is Me.RBExceptionTop25Items Then
			Exception.ExceptionType = PivotExceptionConnector.TopItems
			Exception.ExceptionMeasureType = 25
		ElseIf MySender Is Me.RBExceptionTop10Percent Then
			Exception.ExceptionType = PivotExceptionConnector.TopPercent
			Exception.ExceptionMeasureType = 10
		ElseIf MySender Is Me.RBExceptionTop25Percent Then
			Exception.ExceptionType = PivotExceptionConnector.TopPercent
			Exception.ExceptionMeasureType = 25
		ElseIf MySender Is Me.RBExceptionBottom10Items Then
			Exception.ExceptionType = PivotExceptionConnector.BottomItems
			Exception.ExceptionMeasureType = 10
		ElseIf MySender Is Me.RBExceptionBottom25Items Then
			Exception.ExceptionType = PivotExceptionConnector.BottomItems
			Exception.ExceptionMeasureType = 25
		ElseIf MySender Is Me.RBExceptionBottom10Percent Then
			Exception.ExceptionType = PivotExceptionConnector.BottomPercent
			Exception.ExceptionMeasureType = 10
		ElseIf MySender Is Me.RBExceptionBottom25Percent Then
			Exception.ExceptionType = PivotExceptionConnector.BottomPercent
			Exception.ExceptionMeasureType = 25
		ElseIf MySender Is Me.RBExceptionAverageAbove Then
			Exception.ExceptionType = PivotExceptionConnector.AboveAverage
			' Average rules take no count or percentage, so the size is 0.
			Exception.ExceptionMeasureType = 0
		ElseIf MySender Is Me.RBExceptionAverageBelow Then
			Exception.ExceptionType = PivotExceptionConnector.BelowAverage
			Exception.ExceptionMeasureType = 0
		End If

		If Exception.ExceptionType = PivotExceptionConnector.PEC_None Then Return
		Me.DV.TableOperation(PivotTableOperations.CreateException, Exception)
	End Sub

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
