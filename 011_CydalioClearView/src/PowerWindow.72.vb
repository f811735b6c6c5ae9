Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Common.Connectors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Rows Axis Function "
    ''' <summary>
    ''' Handlers in this file share one guard chain: any failed check returns silently, so a button
    ''' with a missing or wrong Tag does nothing.
    ''' </summary>
    Private Sub OnEditRowAxisFunction(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        ' The exact type test rejects subclasses of CVRibbonButton; only buttons created as that
        ' type are handled.
        If MySender.GetType Is GetType(CVRibbonButton) = False Then Exit Sub

        ' This implicit cast cannot fail, because the exact type was checked above.
        Dim Button As CVRibbonButton = MySender
        If Button.Tag Is Nothing Then Exit Sub
        ' Exact type match: a Tag whose type derives from ParserFunction is ignored.
        If Button.Tag.GetType IsNot GetType(OlapParser.ParserFunction) Then Exit Sub
        ' PivotTable re-reads the current sheet on every access, so this check and the call below
        ' each read it separately.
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

        Me.PivotTable.PerformOperation(PivotTableOperations.RemoveRowFunctionFromEditor, Button.Tag)
    End Sub
#End Region
#Region " ColumnAxis Function "
    Private Sub OnEditColumnAxisFunction(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType Is GetType(CVRibbonButton) = False Then Exit Sub

        Dim Button As CVRibbonButton = MySender
        If Button.Tag Is Nothing Then Exit Sub
        If Button.Tag.GetType IsNot GetType(OlapParser.ParserFunction) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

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
#End Region
#Region " LocalRepository Set "
    Private Sub OnExportLocalRepositoryAsSet(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType Is GetType(CVRibbonButton) = False Then Exit Sub

        Dim Button As CVRibbonButton = MySender
        If Button.Tag Is Nothing Then Exit Sub

        ' Only a Hierarchy Tag may be exported; any other tag stops here.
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
#End Region

    ''' <summary>
    ''' Returns Nothing when there is no current sheet or the sheet hosts no control.
    ''' </summary>
    Public ReadOnly Property PivotTable As Cydalio.Win.OLAP.PivotTable Implements Cydalio.Win.OLAP.IPivotTableEvents.PivotTable
        Get
            Dim Sheet As Cydalio.Win.OLAP.Source.CVReportSheet = Me.CurrentSheet
            If Sheet Is Nothing Then Return Nothing
            If Sheet.Control Is Nothing Then Return Nothing
            ' The sheet's control must be a PivotTable; any other control type makes CType throw
            ' InvalidCastException.
            Return CType(Sheet.Control, Cydalio.Win.OLAP.PivotTable)
        End Get
    End Property
End Class
