' Part of the ribbon-based PowerPanels form that exposes the current report sheet's DAX table
' through the DAX table event interface, releases designer components on disposal, and handles two
' conditional-formatting commands. The icon-set handler works on the pivot table's selected
' measure. It opens a rules dialog for that measure and, on confirmation, asks the pivot table to
' run a Format operation on it.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, ISQLTableEvents
    Implements IPowerPanel, ISegmentationControlEvents

    'DO NOT DELETE-------------------------------------------------------------------







    Public ReadOnly Property DAXTable() As DAXTable Implements Cydalio.Win.OLAP.IDAXTableEvents.DAXTable
        Get
            ' Returns Nothing when there is no current sheet or the sheet has no DAX table;
            ' otherwise it returns that sheet's own table.
            Dim MySheet As CVReportSheet
            MySheet = CurrentSheet
            If MySheet Is Nothing Then
                Return Nothing
            End If
            If MySheet.DAXTable Is Nothing Then
                Return Nothing
            End If
            Return MySheet.DAXTable
        End Get
    End Property

    ''' <summary>
    ''' DAX table events arrive here but no action is taken for any of them.
    ''' </summary>
    Public Sub OnDAXTableEvents(ByRef MySender As DAXTable, ByVal MyProperty As DAXTableEvents, ByRef MyData As Object) Implements IDAXTableEvents.OnDAXTableEvents
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit dispose, not during finalization,
        ' while the base form is disposed in both cases.
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Shows the conditional formatting explorer.
    ''' </summary>
    Private Sub OnIconSetsClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Try
            If MySender Is Nothing Then Exit Sub

            'Proceed only if there is a currently selected PT Cell
            If Not Me.PivotTable.HasSelectedPivotMeasure Then Exit Sub
            If Me.PivotTable.SelectedObject Is Nothing Then Exit Sub
            'Proceed only if the single cell is a measure
            If Me.PivotTable.SelectedObject.GetType IsNot GetType(Olap.Data.PivotMeasure) Then Exit Sub
            If Me.PivotTable Is Nothing Then Exit Sub
            Dim MyMeasure As Olap.Data.PivotMeasure
            MyMeasure = CType(Me.PivotTable.SelectedObject, Olap.Data.PivotMeasure)
            Dim MyDialog As DialogIconSetRules
            MyDialog = New DialogIconSetRules(Me, Me.PivotTable, MyMeasure)

            ' The Finally disposes the modal dialog whether it was confirmed, cancelled, or
            ' formatting threw.
            Try
                With MyDialog
                    .ShowDialog(Me)
                    ' Only an OK result triggers the Format operation; cancelling skips it.
                    If .DialogOk Then
                        Me.PivotTable.DoThisOperation(PivotTableOperations.Format, MyMeasure)
                    End If
                End With
            Finally
                If Not MyDialog Is Nothing Then MyDialog.Dispose()
            End Try


        Catch e2 As Exception
        End Try
    End Sub

    Private Sub OnShowConditionalExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' First shows the conditional explorer, then the conditional exceptions.
        Me.ShowExplorer(Me.ConditionalExplorer)
        Me.ShowConditionalExceptions()
    End Sub
End Class
