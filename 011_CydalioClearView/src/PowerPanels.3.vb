' Turns ribbon clicks into exception operations on the form's PivotTable. Both create handlers
' need a selected object whose exact type is PivotMeasure. The direct variant builds a
' PivotException preset from the clicked button and passes that to DoThisOperation, while the
' other passes the measure itself. The edit, remove and view handlers read their target from the
' clicked RibbonButton's Tag, which may hold a PivotException or a PivotMeasure. Viewing shows the
' ConditionalExplorer and then initialises its ExceptionSource with the table and the exception.
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm

	''' <summary>
	''' Passes the selected measure rather than a built PivotException, so no connector, value or
	''' colours are chosen in this handler.
	''' </summary>
	Private Sub OnCreateException(ByVal MySender As Object, ByVal e As EventArgs)
		If Me.PivotTable Is Nothing OrElse Me.PivotTable.SelectedObject Is Nothing Then Return
		' The exact type must match: a selection holding a subclass of PivotMeasure is ignored, as
		' in the direct handler.
		If Me.PivotTable.SelectedObject.GetType IsNot GetType(PivotMeasure) Then Return
		If Me.PivotTable Is Nothing Then Return
		Me.PivotTable.DoThisOperation(PivotTableOperations.Exception_Create, Me.PivotTable.SelectedObject)
	End Sub

	Private Sub OnCreateExceptionDirect(ByVal MySender As Object, ByVal e As EventArgs)
		If MySender Is Nothing Then Return
		If Me.PivotTable Is Nothing Then Return
		If Me.PivotTable.SelectedObject Is Nothing Then Return
		If Me.PivotTable.SelectedObject.GetType IsNot GetType(PivotMeasure) Then Return

		' The new exception is keyed by the measure's Name, taken from the same selection that
		' passed the exact-type check above.
		Dim Exception As New PivotException(CType(Me.PivotTable.SelectedObject, PivotMeasure).Name)
		' Connector starts as None, so a sender that matches none of the ten buttons
		' leaves it None and the check after the chain returns without creating anything.
		Exception.Connector = PivotExceptionConnector.PEC_None
		' Two style sets are filled, each with the table's font and black text: LightGreen
		' background for the first set and LightPink for the second.
		Exception.Font = Me.PivotTable.Font
		Exception.BackColor = Color.LightGreen
		Exception.ForeColor = Color.Black
		Exception.Font2 = Me.PivotTable.Font
		Exception.BackColor2 = Color.LightPink
		Exception.ForeColor2 = Color.Black

		' Senders are matched by reference against the ribbon buttons. Each button pairs a
		' connector with a Value; for example, RBExceptionBottom25Percent gives BottomPercent with
		' 25.
		If MySender Is Me.RBExceptionTop10Items Then
			Exception.Connector = PivotExceptionConnector.TopItems
			Exception.Value = 10
		ElseIf MySender Is Me.RBExceptionTop25Items Then
			Exception.Connector = PivotExceptionConnector.TopItems
			Exception.Value = 25
		ElseIf MySender Is Me.RBExceptionTop10Percent Then
			Exception.Connector = PivotExceptionConnector.TopPercent
			Exception.Value = 10
		ElseIf MySender Is Me.RBExceptionTop25Percent Then
			Exception.Connector = PivotExceptionConnector.TopPercent
			Exception.Value = 25
		ElseIf MySender Is Me.RBExceptionBottom10Items Then
			Exception.Connector = PivotExceptionConnector.BottomItems
			Exception.Value = 10
		ElseIf MySender Is Me.RBExceptionBottom25Items Then
			Exception.Connector = PivotExceptionConnector.BottomItems
			Exception.Value = 25
		ElseIf MySender Is Me.RBExceptionBottom10Percent Then
			Exception.Connector = PivotExceptionConnector.BottomPercent
			Exception.Value = 10
		ElseIf MySender Is Me.RBExceptionBottom25Percent Then
			Exception.Connector = PivotExceptionConnector.BottomPercent
			Exception.Value = 25
		ElseIf MySender Is Me.RBExceptionAverageAbove Then
			Exception.Connector = PivotExceptionConnector.AboveAverage
			Exception.Value = 0
		ElseIf MySender Is Me.RBExceptionAverageBelow Then
			Exception.Connector = PivotExceptionConnector.BelowAverage
			Exception.Value = 0
		End If

		If Exception.Connector = PivotExceptionConnector.PEC_None Then Return
		Me.PivotTable.DoThisOperation(PivotTableOperations.Exception_Create, Exception)
	End Sub


	Private Sub OnEditException(ByVal MySender As Object, ByVal e As EventArgs)
		If MySender Is Nothing Then Return
		' The check needs the exact type, so the Tag is read only from plain RibbonButtons and a
		' subclass of RibbonButton is ignored.
		If MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then Return
		Dim Item As C1.Win.C1Ribbon.RibbonButton = CType(MySender, C1.Win.C1Ribbon.RibbonButton)
		If Item.Tag Is Nothing Then Return
		If Me.PivotTable Is Nothing Then Return
		' A Tag holding an exception is sent for editing. A Tag holding a measure rebuilds the
		' conditional menus for that measure, and nothing is edited.
		If Item.Tag.GetType Is GetType(PivotException) Then
			Me.PivotTable.DoThisOperation(PivotTableOperations.Exception_Edit, Item.Tag)
		ElseIf Item.Tag.GetType Is GetType(PivotMeasure) Then
			Me.InitialiseConditionalMenus(CType(Item.Tag, PivotMeasure))
		End If
	End Sub

	Private Sub OnRemoveException(ByVal MySender As Object, ByVal e As EventArgs)
		If MySender Is Nothing Then Return
		If MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then Return
		Dim Item As C1.Win.C1Ribbon.RibbonButton = CType(MySender, C1.Win.C1Ribbon.RibbonButton)
		If Item.Tag Is Nothing Then Return
		If Me.PivotTable Is Nothing Then Return
		' Both branches pass the Tag unchanged, so a measure and an exception differ only in which
		' object DoThisOperation receives.
		If Item.Tag.GetType Is GetType(PivotException) Then
			Me.PivotTable.DoThisOperation(PivotTableOperations.Exception_Remove, Item.Tag)
		ElseIf Item.Tag.GetType Is GetType(PivotMeasure) Then
			Me.PivotTable.DoThisOperation(PivotTableOperations.Exception_Remove, Item.Tag)
		End If
	End Sub

	Private Sub OnViewException(ByVal MySender As Object, ByVal e As EventArgs)
		If MySender Is Nothing Then Return
		If MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then Return
		Dim Item As C1.Win.C1Ribbon.RibbonButton = CType(MySender, C1.Win.C1Ribbon.RibbonButton)
		If Item.Tag Is Nothing Then Return
		If Me.PivotTable Is Nothing Then Return
		' Only exceptions can be viewed; a Tag holding a measure returns here without showing the
		' explorer.
		If Item.Tag.GetType IsNot GetType(PivotException) Then Return
		Me.ShowExplorer(Me.ConditionalExplorer)
		Me.ConditionalExplorer.ExceptionSource.Initialise(Me.PivotTable, CType(Item.Tag, PivotException))
	End Sub

End Class
