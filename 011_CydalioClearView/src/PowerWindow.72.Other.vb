' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.72.vb.

Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Common.Connectors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow

    ''' <summary>
    ''' Forwards edit, remove and export commands from CVRibbonButton controls to Me.PivotTable
    ''' through PerformOperation, passing the button's Tag as the target. Each handler checks, in
    ''' order, that the sender is exactly a CVRibbonButton, that its Tag is set and exactly of the
    ''' required type, and that a pivot table exists. Otherwise it returns without doing anything.
    ''' Axis function handlers need an OlapParser.ParserFunction in the Tag, and the export handlers
    ''' need a Hierarchy.
    ''' </summary>
    Private Sub OnEditRowAxisFunction(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        ' Is and = share one precedence level and are applied left to right, so this reads as
        ' (sender type Is CVRibbonButton) = False.
        If MySender.GetType Is GetType(CVRibbonButton) = False Then Exit Sub

        ' The Object sender is assigned to a CVRibbonButton without a cast, an implicit narrowing
        ' conversion that the exact type test above ensures will succeed.
        Dim Button As CVRibbonButton = MySender
        If Button.Tag Is Nothing Then Exit Sub
        If Button.Tag.GetType IsNot GetType(OlapParser.ParserFunction) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.PerformOperation(PivotTableOperations.PasteOrEditRowFunction, Button.Tag)
    End Sub
    Private Sub OnRemoveRowAxisFunction(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType Is GetType(CVRibbonButton) = False Then Exit Sub

        Dim Button As CVRibbonButton = MySender
        If Button.Tag Is Nothing Then Exit Sub
        If Button.Tag.GetType IsNot GetType(OlapParser.ParserFunction) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        ' Removal takes the same ParserFunction Tag as editing; only the PivotTableOperations
        ' value tells the two apart.
        Me.PivotTable.PerformOperation(PivotTableOperations.RemoveRowFunctionFromEditor, Button.Tag)
    End Sub

    Private Sub OnEditColumnAxisFunction(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType Is GetType(CVRibbonButton) = False Then Exit Sub

        Dim Button As CVRibbonButton = MySender
        If Button.Tag Is Nothing Then Exit Sub
        If Button.Tag.GetType IsNot GetType(OlapParser.ParserFunction) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        ' The column handlers mirror the row handlers above, changing only the operation value.
        Me.PivotTable.PerformOperation(PivotTableOperations.PasteOrEditColumnFunction, Button.Tag)
    End Sub
    Private Sub OnRemoveColumnAxisFunction(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType Is GetType(CVRibbonButton) = False Then Exit Sub

        Dim Button As CVRibbonButton = MySender
        If Button.Tag Is Nothing Then Exit Sub
        If Button.Tag.GetType IsNot GetType(OlapParser.ParserFunction) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.PerformOperation(PivotTableOperations.RemoveColumnFunctionFromEditor, Button.Tag)
    End Sub

    ''' <summary>
    ''' Both export handlers take a Hierarchy and differ only in whether ExportLocalRepositoryAsSet
    ''' or ExportLocalRepositoryAsNamedSet is requested.
    ''' </summary>
    Private Sub OnExportLocalRepositoryAsSet(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType Is GetType(CVRibbonButton) = False Then Exit Sub

        Dim Button As CVRibbonButton = MySender
        If Button.Tag Is Nothing Then Exit Sub

        If Button.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.PerformOperation(PivotTableOperations.ExportLocalRepositoryAsSet, Button.Tag)
    End Sub
    Private Sub OnExportLocalRepositoryAsNamedSet(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType Is GetType(CVRibbonButton) = False Then Exit Sub

        Dim Button As CVRibbonButton = MySender
        If Button.Tag Is Nothing Then Exit Sub

        If Button.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.PerformOperation(PivotTableOperations.ExportLocalRepositoryAsNamedSet, Button.Tag)
    End Sub

End Class
