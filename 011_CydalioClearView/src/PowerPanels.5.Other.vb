' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.5.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels

    ''' <summary>
    ''' Handles the icon-set buttons for the measure selected in the pivot table. None, Series and
    ''' Set each run the matching PivotTableOperations value on it. View calls
    ''' OnShowConditionalExplorer and refreshes ConditionalExplorer's number format panel for the
    ''' measure, then returns. For the other buttons, the three buttons are afterwards checked from
    ''' the measure's IconSets.AppliesTo rather than from the click.
    ''' </summary>
    Private Sub OnSelectedIconSets(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Try
            If MySender Is Nothing Then Exit Sub

            'Proceed only if there is a currently selected PT Cell
            If Not Me.PivotTable.HasSelectedPivotMeasure Then Exit Sub
            ' The type test after this is exact, so a selected object of a type derived from
            ' PivotMeasure also ends the handler.
            If Me.PivotTable.SelectedObject Is Nothing Then Exit Sub
            'Proceed only if is a pivot measure
            If Me.PivotTable.SelectedObject.GetType IsNot GetType(Olap.Data.PivotMeasure) Then Exit Sub

            If Me.PivotTable Is Nothing Then Exit Sub
            Dim MyMeasure As Olap.Data.PivotMeasure
            MyMeasure = CType(Me.PivotTable.SelectedObject, Olap.Data.PivotMeasure)

            ' Clearing all three first means none stays checked when IconSetFormattingDefined is
            ' False after the operation.
            RBIconSetsNone.Checked = False
            RBIconSetsSeries.Checked = False
            RBIconSetsSet.Checked = False

            ' A sender that is none of the four buttons runs no operation but still reaches the
            ' sync below.
            If MySender Is RBIconSetsNone Then
                Me.PivotTable.DoThisOperation(PivotTableOperations.IconSets_None, Me.PivotTable.SelectedObject)
            ElseIf MySender Is RBIconSetsSeries Then
                Me.PivotTable.DoThisOperation(PivotTableOperations.IconSets_Series, Me.PivotTable.SelectedObject)
            ElseIf MySender Is RBIconSetsSet Then
                Me.PivotTable.DoThisOperation(PivotTableOperations.IconSets_Set, Me.PivotTable.SelectedObject)
            ElseIf MySender Is RBIconSetsView Then
                OnShowConditionalExplorer(Nothing, System.EventArgs.Empty)
                Call ConditionalExplorer.NumberFormatPanel.Refresh(Me.PivotTable, MyMeasure)
                Exit Sub
            End If

            If MyMeasure.IconSetFormattingDefined Then
                RBIconSetsNone.Checked = MyMeasure.IconSets.AppliesTo = Olap.Data.IconSetAppliesEnum.ISA_None
                RBIconSetsSeries.Checked = MyMeasure.IconSets.AppliesTo = Olap.Data.IconSetAppliesEnum.ISA_Series
                RBIconSetsSet.Checked = MyMeasure.IconSets.AppliesTo = Olap.Data.IconSetAppliesEnum.ISA_Set
            End If

        Catch e2 As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the icon-set handler, for data bars and without a View button. The final sync
    ''' reads PivotDataBar with no defined-formatting test, so if that read throws, the Catch leaves
    ''' all three buttons unchecked.
    ''' </summary>
    Private Sub OnSelectedDataBars(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Try
            If MySender Is Nothing Then Exit Sub

            'Proceed only if there is a currently selected PT Cell
            If Not Me.PivotTable.HasSelectedPivotMeasure Then Exit Sub
            If Me.PivotTable.SelectedObject Is Nothing Then Exit Sub
            'Proceed only if is a pivot measure
            If Me.PivotTable.SelectedObject.GetType IsNot GetType(Olap.Data.PivotMeasure) Then Exit Sub
            If Me.PivotTable Is Nothing Then Exit Sub
            Dim MyMeasure As Olap.Data.PivotMeasure
            MyMeasure = CType(Me.PivotTable.SelectedObject, Olap.Data.PivotMeasure)

            RBDataBarsNone.Checked = False
            RBDataBarsSeries.Checked = False
            RBDataBarsSet.Checked = False

            If MySender Is RBDataBarsNone Then
                Me.PivotTable.DoThisOperation(PivotTableOperations.DataBars_None, Me.PivotTable.SelectedObject)
            ElseIf MySender Is RBDataBarsSeries Then
                Me.PivotTable.DoThisOperation(PivotTableOperations.DataBars_Series, Me.PivotTable.SelectedObject)
            ElseIf MySender Is RBDataBarsSet Then
                Me.PivotTable.DoThisOperation(PivotTableOperations.DataBars_Set, Me.PivotTable.SelectedObject)
            End If

            RBDataBarsNone.Checked = MyMeasure.PivotDataBar.AppliesTo = Olap.Data.IconSetAppliesEnum.ISA_None
            RBDataBarsSeries.Checked = MyMeasure.PivotDataBar.AppliesTo = Olap.Data.IconSetAppliesEnum.ISA_Series
            RBDataBarsSet.Checked = MyMeasure.PivotDataBar.AppliesTo = Olap.Data.IconSetAppliesEnum.ISA_Set

        Catch e2 As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the chosen colour into the selected measure's data bar: the fill picker sets
    ''' FillColor and the line picker sets BorderColor. It does nothing during the first pass, when
    ''' no pivot measure is selected, or when the measure has no data bar; a colour picked in those
    ''' cases is not stored.
    ''' </summary>
    Private Sub OnRBDataBarColorChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If mvarFirstPass Then Exit Sub 'On startup do not respond to events
        'Proceed only if there is a currently selected PT Cell
        If Not Me.PivotTable.HasSelectedPivotMeasure Then Exit Sub

        If Me.PivotTable.SelectedObject Is Nothing Then Exit Sub
        'Check whether PT has selected measure
        If Me.PivotTable.SelectedObject.GetType IsNot GetType(Olap.Data.PivotMeasure) Then Exit Sub

        Dim MyMeasure As Olap.Data.PivotMeasure
        MyMeasure = CType(Me.PivotTable.SelectedObject, Olap.Data.PivotMeasure)
        'Check whether the measure has databar
        If Not MyMeasure.IsDataBarDefined Then Exit Sub
        Dim MyBar As Olap.Data.PivotDataBar
        MyBar = MyMeasure.PivotDataBar

        If Not MySender Is Nothing Then
            Dim MyPT As PivotTable
            Try
                If MySender Is RCBDataBarsFillColor Then
                    MyBar.FillColor = RCBDataBarsFillColor.Color
                ElseIf MySender Is RCBDataBarsLineColor Then
                    MyBar.BorderColor = RCBDataBarsLineColor.Color
                End If
                ' Runs whenever the sender is not Nothing, even if it is neither picker and no bar
                ' property changed. Any exception from the write or the update pair is discarded.
                MyPT = Me.PivotTable
                MyPT.BeginUpdate()
                MyPT.EndUpdate()
            Catch e2 As Exception
            End Try
        End If

    End Sub

End Class
