' Drives the ribbon's exception and conditional-format menus for one measure of the current pivot
' table. OnExceptionSelectedMeasure lets the user pick a measure in a modal dialog and passes the
' choice to InitialiseConditionalMenus, which resets and rebuilds the menus for it. The chosen
' measure is kept in the Tag of several ribbon items, and OnRemoveFormat later reads it back from
' RMExceptMeasure.Tag. Each exception of the measure gets three buttons, wired to the edit, remove
' and view handlers.
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, Cydalio.Win.OLAP.IRankTrendTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IPivotGraph3DEvents, Cydalio.Win.OLAP.IPivotGraphEvents, ISmartPanel, IExplorers, Cydalio.Common.ILicense, IExecuteDocuments, ICurrentObjects, Cydalio.Common.IImageList, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema

#Region "Variables"

#End Region

#Region "Exceptions"

    ''' <summary>
    ''' Does nothing unless a pivot table exists with at least one measure; the ribbon changes only
    ''' when the user confirms a selection.
    ''' </summary>
    Private Sub OnExceptionSelectedMeasure(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim MyYearSeries As PivotMeasure = Nothing
        Dim MyPivotMeasures As PivotMeasures = Nothing
        Dim MyDialogSelectPivotMeasure As DialogSelectPivotMeasure = Nothing

        Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable = Me.PivotTable()

        'CONDITION
        If MyPivotTable Is Nothing Then
            Exit Sub
        ElseIf MyPivotTable.PivotData.PivotMeasures Is Nothing Then
            Exit Sub
        ElseIf MyPivotTable.PivotData.PivotMeasures.Count <= 0 Then
            Exit Sub
        End If

        ' The dialog gets the result of Clone() rather than the table's own collection, and that
        ' result is checked again for Nothing and emptiness before use.
        MyPivotMeasures = MyPivotTable.PivotData.PivotMeasures.Clone()

        If MyPivotMeasures Is Nothing Then
            Exit Sub
        ElseIf MyPivotMeasures.Count <= 0 Then
            Exit Sub
        End If

        MyYearSeries = Nothing

        ' The dialog is built with CurrentForm but shown with Me as its owner.
        MyDialogSelectPivotMeasure = New DialogSelectPivotMeasure(CurrentForm)

        Try

            MyDialogSelectPivotMeasure.Initialise(Me.CurrentDocument, MyPivotMeasures)

            MyDialogSelectPivotMeasure.ShowDialog(Me)

            If MyDialogSelectPivotMeasure.DialogOk Then

                MyYearSeries = MyDialogSelectPivotMeasure.SelectedPivotMeasure

            End If

        Finally

            ' Runs even if Initialise or ShowDialog throws, so the dialog is disposed on every
            ' path.
            If MyDialogSelectPivotMeasure IsNot Nothing Then
                MyDialogSelectPivotMeasure.Dispose()
            End If

        End Try

        ' Cancelling, or confirming with no selection, leaves the existing menus untouched.
        If MyYearSeries Is Nothing Then
            Exit Sub
        End If

        Me.InitialiseConditionalMenus(MyYearSeries)

    End Sub

    ''' <summary>
    ''' Resets every related control to a disabled, untagged state first, so a Nothing measure
    ''' leaves the menus showing "(none)" with nothing enabled.
    ''' </summary>
    Friend Sub InitialiseConditionalMenus(ByVal MyPivotMeasure As PivotMeasure)

        Dim MyName As String
        Const MyMaxName As Integer = 20

        Me.ResetConditionalMenus()

        Me.ConditionalFormatEnable.Enabled = False
        Me.ConditionalFormatEnable.Tag = Nothing

        ' Clearing the items discards the buttons from the previous call, together with the click
        ' handlers attached to them.
        Me.RMExceptEditException.Items.Clear()
        Me.RMExceptRemoveException.Items.Clear()
        Me.RMExceptViewException.Items.Clear()

        Me.RMExceptEditException.Enabled = False
        Me.RMExceptRemoveException.Enabled = False
        Me.RMExceptViewException.Enabled = False

        Me.RMExceptRemoveFormat.Enabled = False
        Me.RMExceptRemoveFormat.Tag = Nothing

        Me.RMExceptMeasure.Text = "(none)"
        Me.RMExceptMeasure.Tag = Nothing

        If MyPivotMeasure Is Nothing Then
            Exit Sub
        End If

        MyName = MyPivotMeasure.Name

        ' Names over 20 characters are cut and given an ellipsis: a 25-character name shows its
        ' first 20 characters plus "...", 23 in all, while a 20-character name is shown unchanged.
        If MyName.Length > MyMaxName Then

            Me.RMExceptMeasure.Text = String.Concat(MyName.Substring(0, Math.Min(MyMaxName, MyName.Length)), "...")

        Else

            Me.RMExceptMeasure.Text = MyPivotMeasure.Name

        End If

        Me.RMExceptMeasure.Tag = MyPivotMeasure

        Me.RMExceptRemoveFormat.Enabled = True
        Me.RMExceptRemoveFormat.Tag = MyPivotMeasure

        ' Remove Format is enabled only while the measure has a non-empty conditional format.
        Me.RBFormatRemove.Enabled = Not MyPivotMeasure.ConditionalFormat.IsEmpty

        Me.ConditionalFormatEnable.Tag = MyPivotMeasure

        If MyPivotMeasure.PivotExceptions IsNot Nothing AndAlso MyPivotMeasure.PivotExceptions.Count > 0 Then

            ' All three buttons for an exception carry the same PivotException in Tag, which lets
            ' a shared click handler tell which exception was clicked.
            For Each MyPivotException As PivotException In MyPivotMeasure.PivotExceptions

                Dim MyException As RibbonButton = Nothing
                Dim MyButton As RibbonButton = Nothing
                Dim MyView As RibbonButton = Nothing

                MyException = New RibbonButton
                MyButton = New RibbonButton
                MyView = New RibbonButton

                MyException.Text = MyPivotException.Name
                MyButton.Text = MyPivotException.Name
                MyView.Text = MyPivotException.Name

                MyException.Tag = MyPivotException
                MyButton.Tag = MyPivotException
                MyView.Tag = MyPivotException

                Me.RMExceptEditException.Items.Add(MyException)
                Me.RMExceptRemoveException.Items.Add(MyButton)
                Me.RMExceptViewException.Items.Add(MyView)

                AddHandler MyException.Click, AddressOf Me.OnEditException
                AddHandler MyButton.Click, AddressOf Me.OnRemoveException
                AddHandler MyView.Click, AddressOf Me.OnViewException

            Next

        End If

        ' The Tag was set above whenever a measure was given, so this is True here, and the
        ' data-bar and icon-set controls follow it.
        Me.ConditionalFormatEnable.Enabled = Me.ConditionalFormatEnable.Tag IsNot Nothing

        Me.RMExceptEditException.Enabled = (Me.RMExceptEditException.Items.Count > 0)
        Me.RMExceptRemoveException.Enabled = (Me.RMExceptRemoveException.Items.Count > 0)
        Me.RMExceptViewException.Enabled = (Me.RMExceptViewException.Items.Count > 0)

        Me.RSBDatabars.Enabled = Me.ConditionalFormatEnable.Enabled
        Me.RBIconSets.Enabled = Me.ConditionalFormatEnable.Enabled

        'DATA BARS
        If Me.RSBDatabars.Enabled Then

            If Me.RBDataBarsNone IsNot Nothing Then
                ' Each Pressed flag compares against a different DataBar.AppliesTo value, so at
                ' most one of the three shows as pressed; the Nothing checks let this run when a
                ' button is absent.
                Me.RBDataBarsNone.Pressed = (MyPivotMeasure.DataBar.AppliesTo = IconSetAppliesEnum.ISA_None)
            End If

            If Me.RBDataBarsSeries IsNot Nothing Then
                Me.RBDataBarsSeries.Pressed = (MyPivotMeasure.DataBar.AppliesTo = IconSetAppliesEnum.ISA_Series)
            End If

            If Me.RBDataBarsSet IsNot Nothing Then
                Me.RBDataBarsSet.Pressed = (MyPivotMeasure.DataBar.AppliesTo = IconISA_SetAppliesEnum.[Set])
            End If

            ' The line and fill colour pickers are usable only when data bars apply to the series
            ' or the set, not when AppliesTo is ISA_None.
            Me.RCBDataBarsLineColor.Enabled = (MyPivotMeasure.DataBar.AppliesTo = IconSetAppliesEnum.ISA_Series OrElse MyPivotMeasure.DataBar.AppliesTo = IconISA_SetAppliesEnum.[Set])
            Me.RCBDataBarsFillColor.Enabled = (MyPivotMeasure.DataBar.AppliesTo = IconSetAppliesEnum.ISA_Series OrElse MyPivotMeasure.DataBar.AppliesTo = IconISA_SetAppliesEnum.[Set])

        End If

        'ICON SETS
        If Me.RBIconSets.Enabled Then

            If Me.RBIconSetsNone IsNot Nothing Then
                ' When IconSetsAllowed is False the button is disabled, and because Pressed also
                ' requires Enabled, none of the icon-set choices shows as pressed.
                Me.RBIconSetsNone.Enabled = MyPivotMeasure.IconSetsAllowed
                Me.RBIconSetsNone.Pressed = Me.RBIconSetsNone.Enabled AndAlso MyPivotMeasure.IconSet.AppliesTo = IconSetAppliesEnum.ISA_None
            End If

            If Me.RBIconSetsSeries IsNot Nothing Then
                Me.RBIconSetsSeries.Enabled = MyPivotMeasure.IconSetsAllowed
                Me.RBIconSetsSeries.Pressed = Me.RBIconSetsSeries.Enabled AndAlso MyPivotMeasure.IconSet.AppliesTo = IconSetAppliesEnum.ISA_Series
            End If

            If Me.RBIconSetsSet IsNot Nothing Then
                Me.RBIconSetsSet.Enabled = MyPivotMeasure.IconSetsAllowed
                Me.RBIconSetsSet.Pressed = Me.RBIconSetsSet.Enabled AndAlso MyPivotMeasure.IconSet.AppliesTo = IconISA_SetAppliesEnum.[Set]
            End If

            If Me.RBIconSetsView IsNot Nothing Then
                Me.RBIconSetsView.Enabled = MyPivotMeasure.IconSetsAllowed
            End If

        End If

        ' Data-bar and icon-set handlers can read the current measure from these Tags.
        Me.RSBDatabars.Tag = MyPivotMeasure
        Me.RBIconSets.Tag = MyPivotMeasure

    End Sub

    ''' <summary>
    ''' Requires the Tag's runtime type to be exactly PivotMeasure, so a derived type is rejected as
    ''' well.
    ''' </summary>
    Private Sub OnRemoveFormat(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim MyPivotMeasure As PivotMeasure = Nothing

        'CONDITION
        If Not RMExceptMeasure.Enabled Then
            Exit Sub
        ElseIf RMExceptMeasure.Tag Is Nothing Then
            Exit Sub
        ElseIf RMExceptMeasure.Tag.GetType IsNot GetType(PivotMeasure) Then
            Exit Sub
        ElseIf Me.PivotTable() Is Nothing Then
            Exit Sub
        End If

        ' After the operation, Remove Format is refreshed from the measure's ConditionalFormat, so
        ' the button is disabled once that format is empty.
        Me.PivotTable.PerformOperation(Cydalio.Win.OLAP.PivotTableOperations.RemoveFormat, RMExceptMeasure.Tag)

        MyPivotMeasure = RMExceptMeasure.Tag

        Me.RBFormatRemove.Enabled = Not MyPivotMeasure.ConditionalFormat.IsEmpty

    End Sub

#End Region

End Class
