' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PivotTableWindow
    Inherits C1RibbonForm
    Implements IStatusBar, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IPivotTableEvents, Common.IColorSchema, Common.ILocalization, Common.ISuperToolTip, Common.IImageList


    'Icon Sets

    
    Private Sub OnSelectedIconSets(ByVal MySender As Object, ByVal e As EventArgs)
        ' Any exception raised in this handler is caught and discarded below, so a failed command
        ' ends silently and leaves the toggles in whatever state they had reached.
        Try

            Dim ThisMeasure As PivotMeasure

            'If no measures are present then
            'dont allow any icon sets options

            If MySender Is Nothing Then Exit Sub

            ' The handler only acts when the tree holds measures and its current item is exactly a
            ' PivotMeasure; the type test compares types exactly, so a subclass of PivotMeasure
            ' also exits.
            If Not MyPivotTree.HasMeasures Then Exit Sub

            If MyPivotTree.GetCurrentPivotItem() Is Nothing Then

                Exit Sub

            ElseIf MyPivotTree.GetCurrentPivotItem.GetType Is GetType(PivotMeasure) Then

                ' The table is checked before the measure is read, because every branch below
                ' sends a command to it.
                If GetSelectedPivotTable() Is Nothing Then Exit Sub

                ThisMeasure = MyPivotTree.GetCurrentPivotItem()

            Else

                Exit Sub

            End If

            ' Unless the view is opened, all three toggles are cleared before the command runs, so
            ' at most one ends up checked once they are read back from the measure.
            If MySender IsNot RBIconSetsView Then
                RBIconSetsNone.Checked = False
                RBIconSetsSeries.Checked = False
                RBIconSetsSet.Checked = False
            End If

            ' Select Case True matches the first case whose identity test holds, so each ribbon
            ' button runs only its own command.
            Select Case True
                Case MySender Is RBIconSetsNone
                    GetSelectedPivotTable().DoCommand(PivotTableOperations.SetNoIconSets, MyPivotTree.GetCurrentPivotItem)
                Case MySender Is RBIconSetsSeries
                    GetSelectedPivotTable().DoCommand(PivotTableOperations.SetIconSetsSeries, MyPivotTree.GetCurrentPivotItem)
                Case MySender Is RBIconSetsSet
                    GetSelectedPivotTable.DoCommand(PivotTableOperations.SetIconSetsSet, MyPivotTree.GetCurrentPivotItem)
                Case MySender Is RBIconSetsView
                    ' The view button opens the icon sets viewer on the current table and measure,
                    ' then exits before the read-back, so the toggles keep their current state.
                    OnShowIconSetsView(Nothing, EventArgs.Empty)
                    ParentWorkspace.IconSetsViewer.ShowIconSets(GetSelectedPivotTable(), ThisMeasure)
                    Exit Sub
            End Select

            ' The toggles are restored from the measure only when it has icon sets; otherwise all
            ' three stay cleared.
            If ThisMeasure.HasIconSets Then

                RBIconSetsNone.Checked = ThisMeasure.IconSetOptions.AppliesTo = IconSetAppliesEnum.None
                RBIconSetsSeries.Checked = ThisMeasure.IconSetOptions.AppliesTo = IconSetAppliesEnum.Series
                RBIconSetsSet.Checked = ThisMeasure.IconSetOptions.AppliesTo = IconSetAppliesEnum.Set

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub OnSelectedDataBars(ByVal MySender As Object, ByVal e As EventArgs)

        Try
            'If no measures are present then
            'dont allow any icon sets options

            If MySender Is Nothing Then Exit Sub
            If Not MyPivotTree.HasMeasures Then Exit Sub

            ' These guards match the icon sets handler: a current item that is exactly a
            ' PivotMeasure and a selected table.
            Dim ThisMeasure As PivotMeasure

            If MyPivotTree.GetCurrentPivotItem() Is Nothing Then

                Exit Sub

            ElseIf MyPivotTree.GetCurrentPivotItem.GetType Is GetType(PivotMeasure) Then

                If GetSelectedPivotTable() Is Nothing Then Exit Sub

                ThisMeasure = MyPivotTree.GetCurrentPivotItem()

            Else

                Exit Sub

            End If

            ' Unlike icon sets, all three toggles are always cleared, and there is no view button
            ' to skip.
            RBDataBarsNone.Checked = False
            RBDataBarsSeries.Checked = False
            RBDataBarsSet.Checked = False

            Select Case True

                Case MySender Is RBDataBarsNone
                    GetSelectedPivotTable().DoCommand(PivotTableOperations.SetNoDataBars, MyPivotTree.GetCurrentPivotItem())

                Case MySender Is RBDataBarsSeries
                    GetSelectedPivotTable().DoCommand(PivotTableOperations.SetDataBarsSeries, MyPivotTree.GetCurrentPivotItem())

                Case MySender Is RBDataBarsSet
                    GetSelectedPivotTable().DoCommand(PivotTableOperations.SetDataBarsSet, MyPivotTree.GetCurrentPivotItem())

            End Select

            ' The read-back runs whatever command was sent, with no HasDataBars check, so the
            ' toggles follow the measure's data bar setting. For example, after Series exactly one
            ' toggle matches the returned value.
            RBDataBarsNone.Checked = ThisMeasure.DataBarOptions.AppliesTo = IconSetAppliesEnum.None
            RBDataBarsSeries.Checked = ThisMeasure.DataBarOptions.AppliesTo = IconSetAppliesEnum.Series
            RBDataBarsSet.Checked = ThisMeasure.DataBarOptions.AppliesTo = IconSetAppliesEnum.Set

        Catch ex As Exception

        End Try
    End Sub

    Private Sub OnRBDataBarColorChanged(ByVal MySender As Object, ByVal e As EventArgs)

        Dim ThisDataBars As PivotDataBar
        Dim ThisMeasure As PivotMeasure
        Dim MyPivot As PivotTable

        ' Ignore this, as nothing has changed
        If mvarFirstPass Then Exit Sub

        ' These lookups run before the Try block, so an exception thrown here is not caught by
        ' this handler.
        If MyPivotTree.GetCurrentPivotItem() Is Nothing Then
            Exit Sub

        ElseIf MyPivotTree.GetCurrentPivotItem.GetType Is GetType(PivotMeasure) Then
            ThisMeasure = MyPivotTree.GetCurrentPivotItem()

            ' A measure without data bars has no options to recolour, so the change is dropped.
            If Not ThisMeasure.HasDataBars Then Exit Sub

            ThisDataBars = ThisMeasure.DataBarOptions
        Else
            Exit Sub
        End If

        Try
            Select Case True
                Case MySender Is RCBDataBarsLineColor
                    ThisDataBars.LineColor = RCBDataBarsLineColor.Color

                Case MySender Is RCBDataBarsFillColor
                    ThisDataBars.Color = RCBDataBarsFillColor.Color

            End Select

            ' The options are applied to the table before the refresh, so the redraw shows the new
            ' colour.
            MyPivot = CType(GetSelectedPivotTable(), PivotTable)
            MyPivot.ApplyDataBarOptions()
            MyPivot.Refresh()

        Catch ex As Exception

        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose (disposing is True); the base class
        ' then finishes the disposal in both cases.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
