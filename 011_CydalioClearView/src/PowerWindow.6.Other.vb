' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.6.vb.

Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports System.Drawing

Partial Public Class PowerWindow

    ''' <summary>
    ''' Applies a conditional format to the measure that is the active panel's current column. It
    ''' needs a pivot-table panel, a current column whose exact type is PivotMeasure and a non-null
    ''' PivotTable. There is no Try block, so a cast failure below reaches the caller.
    ''' </summary>
    Private Sub OnSelectedFormat(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarMeasure As PivotMeasure
        Dim myKey As String

        If Not Me.ActivePowerPanel.IsPivotTable Then Exit Sub
        If Me.ActivePowerPanel.CurrentColumn Is Nothing Then Exit Sub
        ' GetType Is compares exact runtime types, so an object of a class derived from
        ' PivotMeasure also exits here.
        If Not Me.ActivePowerPanel.CurrentColumn.GetType() Is GetType(PivotMeasure) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        '/**************************************************************************************************************************
        'And The Appropriate Action
        '/**************************************************************************************************************************
        Select Case True
            ' Select Case True runs the first branch whose condition is True. RBFormatMore starts
            ' the selection operation on the column, and any other sender is treated as a format
            ' button.
            Case MySender Is RBFormatMore
                DoPivotTableOperation(Me.PivotTable, PivotTableOperations.ConditionalFormatSelection, Me.ActivePowerPanel.CurrentColumn)
            Case Else
                ' CType throws if the sender is not a RibbonButton, and DirectCast throws for a
                ' non-string Tag. A Nothing Tag passes the cast and is stopped by the empty check.
                myKey = DirectCast(CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag, String)
                If String.IsNullOrEmpty(myKey) Then Exit Sub

                ' The key is stored on the measure before the operation runs, so
                ' ConditionalFormatMeasure works with the new format.
                DirectCast(Me.ActivePowerPanel.CurrentColumn, PivotMeasure).SetConditionalFormat(myKey)
                DoPivotTableOperation(Me.PivotTable, PivotTableOperations.ConditionalFormatMeasure, Me.ActivePowerPanel.CurrentColumn)
        End Select

        '/**************************************************************************************************************************
        'Get The Appropriate Object
        '/**************************************************************************************************************************
        mvarMeasure = DirectCast(Me.ActivePowerPanel.CurrentColumn, PivotMeasure)
        ' Remove is enabled only while the measure's ConditionalFormat is non-empty, which
        ' reflects its state after either branch.
        RBFormatRemove.Enabled = Not String.IsNullOrEmpty(mvarMeasure.ConditionalFormat)
    End Sub
    ''' <summary>
    ''' Opens DialogIconSetRules for the selected panel's current measure and reapplies the icon set
    ''' with IconSetSpecific only when the dialog reports IsDirty. The guards read
    ''' SelectedPowerPanel, while the dialog is given CurrentPanel. Any exception in the body is
    ''' caught and discarded, so a failure leaves the UI as it was with no message.
    ''' </summary>
    Private Sub OnIconSetsClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        Try
            Dim mvarMeasure As PivotMeasure

            If (MySender Is Nothing) Then Exit Sub
            If Not Me.SelectedPowerPanel.IsPivotTable Then Exit Sub
            If Me.SelectedPowerPanel.CurrentColumn Is Nothing Then Exit Sub
            If Not Me.SelectedPowerPanel.CurrentColumn.GetType() Is GetType(PivotMeasure) Then Exit Sub
            If Me.PivotTable Is Nothing Then Exit Sub

            '/**************************************************************************************************************************
            'Get The Appropriate Object
            '/**************************************************************************************************************************
            mvarMeasure = DirectCast(Me.SelectedPowerPanel.CurrentColumn, PivotMeasure)

            '/**************************************************************************************************************************
            'And Load The Dialog
            '/**************************************************************************************************************************
            Using myDialog As New DialogIconSetRules(CType(Me.CurrentPanel, IPowerPanel), CType(Me.PivotTable, Cydalio.Win.OLAP.PivotTable), mvarMeasure)
                ' ShowDialog blocks until the user closes the dialog, so IsDirty is read after all
                ' edits are finished.
                myDialog.ShowDialog(Me)

                If myDialog.IsDirty Then
                    DoPivotTableOperation(Me.PivotTable, PivotTableOperations.IconSetSpecific, mvarMeasure)
                End If

                myDialog.Close()
            End Using

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Handles the icon-set scope buttons. It clears all three check marks, runs the operation
    ''' matching the sender and then re-derives the marks from the measure's IconSet.AppliesTo.
    ''' Exceptions are swallowed as in OnIconSetsClick.
    ''' </summary>
    Private Sub OnSelectedIconSets(ByVal MySender As Object, ByVal e As System.EventArgs)
        Try
            Dim mvarMeasure As PivotMeasure

            If MySender Is Nothing Then Exit Sub
            If Not Me.CurrentPowerPanel.IsPivotTable Then Exit Sub
            If Me.CurrentPowerPanel.CurrentColumn Is Nothing Then Exit Sub
            If Not Me.CurrentPowerPanel.CurrentColumn.GetType() Is GetType(PivotMeasure) Then Exit Sub
            If Me.PivotTable Is Nothing Then Exit Sub

            '/**************************************************************************************************************************
            'Get The Appropriate Object
            '/**************************************************************************************************************************
            mvarMeasure = DirectCast(Me.CurrentPowerPanel.CurrentColumn, PivotMeasure)

            ' Clearing first means that if the measure has no icon sets afterwards, as after
            ' IconSetRemove, all three buttons stay unchecked.
            RBIconSetsNone.Checked = False
            RBIconSetsSeries.Checked = False
            RBIconSetsSet.Checked = False

            '/**************************************************************************************************************************
            'And The Appropriate Action
            '/**************************************************************************************************************************
            Select Case True
                Case MySender Is RBIconSetsNone
                    DoPivotTableOperation(Me.PivotTable, PivotTableOperations.IconSetRemove, Me.CurrentPowerPanel.CurrentColumn)
                Case MySender Is RBIconSetsSeries
                    DoPivotTableOperation(Me.PivotTable, PivotTableOperations.IconSetAcrossSeries, Me.CurrentPowerPanel.CurrentColumn)
                Case MySender Is RBIconSetsSet
                    DoPivotTableOperation(Me.PivotTable, PivotTableOperations.IconSetEntireSet, Me.CurrentPowerPanel.CurrentColumn)
                ' The view button opens the rules dialog and then loads the measure into the
                ' conditional explorer. It returns before the scope update, so the three buttons
                ' remain unchecked on this path.
                Case MySender Is RBIconSetsView
                    OnIconSetsClick(MySender, System.EventArgs.Empty)
                    Me.ExplorerManager.ConditionalExplorer.LoadMeasure(Me.PivotTable, mvarMeasure)
                    Exit Sub
            End Select

            '/**************************************************************************************************************************
            'Now Set the scope
            '/**************************************************************************************************************************
            If mvarMeasure.HasIconSets Then
                ' At most one button ends up checked; for example, AppliesTo = AcrossSeries checks
                ' only RBIconSetsSeries.
                RBIconSetsNone.Checked = mvarMeasure.IconSet.AppliesTo = IconSetAppliesEnum.[Nothing]
                RBIconSetsSeries.Checked = mvarMeasure.IconSet.AppliesTo = IconSetAppliesEnum.AcrossSeries
                RBIconSetsSet.Checked = mvarMeasure.IconSet.AppliesTo = IconSetAppliesEnum.EntireSet
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Data-bar counterpart of OnSelectedIconSets, with the same guards, the same clearing and the
    ''' same empty Catch. If DataBar were Nothing, reading AppliesTo would throw, and the buttons
    ''' would stay cleared.
    ''' </summary>
    Private Sub OnSelectedDataBars(ByVal MySender As Object, ByVal e As System.EventArgs)
        Try
            Dim mvarMeasure As PivotMeasure

            If MySender Is Nothing Then Exit Sub
            If Not Me.CurrentPowerPanel.IsPivotTable Then Exit Sub
            If Me.CurrentPowerPanel.CurrentColumn Is Nothing Then Exit Sub
            If Not Me.CurrentPowerPanel.CurrentColumn.GetType() Is GetType(PivotMeasure) Then Exit Sub
            If Me.PivotTable Is Nothing Then Exit Sub

            '/**************************************************************************************************************************
            'Get The Appropriate Object
            '/**************************************************************************************************************************
            mvarMeasure = DirectCast(Me.CurrentPowerPanel.CurrentColumn, PivotMeasure)

            ' The marks are cleared before the operation, so they reflect only the state that is
            ' read back afterwards.
            RBDataBarsNone.Checked = False
            RBDataBarsSeries.Checked = False
            RBDataBarsSet.Checked = False

            '/**************************************************************************************************************************
            'And The Appropriate Action
            '/**************************************************************************************************************************
            Select Case True
                ' A sender that matches none of the three buttons runs no operation and only
                ' re-syncs the check marks.
                Case MySender Is RBDataBarsNone
                    DoPivotTableOperation(Me.PivotTable, PivotTableOperations.DataBarRemove, Me.CurrentPowerPanel.CurrentColumn)
                Case MySender Is RBDataBarsSeries
                    DoPivotTableOperation(Me.PivotTable, PivotTableOperations.DataBarAcrossSeries, Me.CurrentPowerPanel.CurrentColumn)
                Case MySender Is RBDataBarsSet
                    DoPivotTableOperation(Me.PivotTable, PivotTableOperations.DataBarEntireSet, Me.CurrentPowerPanel.CurrentColumn)
            End Select

            '/**************************************************************************************************************************
            'Now Set the scope
            '/**************************************************************************************************************************
            RBDataBarsNone.Checked = mvarMeasure.DataBar.AppliesTo = IconSetAppliesEnum.[Nothing]
            ' Data-bar scope is read with the same IconSetAppliesEnum values as icon sets, so each
            ' button maps to the same value as its icon-set twin.
            RBDataBarsSeries.Checked = mvarMeasure.DataBar.AppliesTo = IconSetAppliesEnum.AcrossSeries
            RBDataBarsSet.Checked = mvarMeasure.DataBar.AppliesTo = IconSetAppliesEnum.EntireSet

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies a color picker's value to the current measure's data bar, then recalculates and
    ''' repaints the pivot table. It does nothing while mvarFirstPass is set, when the current
    ''' column is not exactly a PivotMeasure, or when the measure has no data bars.
    ''' </summary>
    Private Sub OnRBDataBarColorChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarBar As PivotDataBar
        Dim mvarMeasure As PivotMeasure
        Dim myTable As Cydalio.Win.OLAP.PivotTable

        If mvarFirstPass Then Exit Sub
        If Me.CurrentPowerPanel.CurrentColumn Is Nothing Then Exit Sub
        If Not Me.CurrentPowerPanel.CurrentColumn.GetType() Is GetType(PivotMeasure) Then Exit Sub

        '/**************************************************************************************************************************
        'Get The Appropriate Object
        '/**************************************************************************************************************************
        mvarMeasure = DirectCast(Me.CurrentPowerPanel.CurrentColumn, PivotMeasure)
        If Not mvarMeasure.HasDataBars Then Exit Sub

        ' This cast sits outside the Try block, so a DataBar of another type throws to the caller.
        mvarBar = DirectCast(mvarMeasure.DataBar, PivotDataBar)

        '/**************************************************************************************************************************
        'Set The New ColorS
        '/**************************************************************************************************************************
        Try
            Select Case True
                ' The line-color picker writes Color, and the fill-color picker writes HiColor;
                ' any other sender changes neither but still triggers the recalculation.
                Case MySender Is RCBDataBarsLineColor
                    mvarBar.Color = RCBDataBarsLineColor.Color
                Case MySender Is RCBDataBarsFillColor
                    mvarBar.HiColor = RCBDataBarsFillColor.Color
            End Select

            ' Conditional formats are recalculated before Refresh so the repaint uses the new
            ' colors.
            myTable = CType(Me.PivotTable, Cydalio.Win.OLAP.PivotTable)
            myTable.RecalculateConditionalFormats()
            myTable.Refresh()
        Catch ex As Exception
        End Try
    End Sub

End Class
