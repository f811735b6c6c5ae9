' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Classes
Imports Cydalio.Win.OLAP

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IDistributionAnalysisEvents, IPivotTableEvents, IColorSchema, ILocalization, ISuperToolTip, IImageList

    'Data Bars
    'IconSet

#Region " Conditional Formatting "
    ''' <summary>
    ''' Rebuilds the conditional-formatting part of the ribbon for one measure. Every control is
    ''' first reset to a disabled, empty state, so passing Nothing leaves the ribbon showing
    ''' "(none)" with nothing enabled. A real measure then re-enables the controls and fills the
    ''' exception menus. Call it again whenever the active measure changes.
    ''' </summary>
    Friend Sub InitialiseConditionalMenus(ByVal MyPivotMeasure As PivotMeasure)
        Dim MyMeasureCaption As String
        Dim MyDynamicPivotException As PivotException
        Dim MyMenuRibbonButtonView As C1.Win.C1Ribbon.RibbonButton
        Dim MyMenuRibbonButtonEdit As C1.Win.C1Ribbon.RibbonButton
        Dim MyMenuRibbonButtonRemove As C1.Win.C1Ribbon.RibbonButton

        ' Runs before the reset below, so the reset has the final say on the controls it touches.
        Me.InitialiseFormatMenu()
        Me.RGroupConditionalFormatting.Enabled = False
        Me.RGroupConditionalFormatting.Tag = Nothing

        ' The exception menus are emptied first so that repeated calls rebuild them instead of
        ' adding duplicate buttons.
        Me.RMenuEditException.Items.Clear()
        Me.RMenuRemoveException.Items.Clear()
        Me.RMenuViewException.Items.Clear()
        Me.RMenuEditException.Enabled = False
        Me.RMenuRemoveException.Enabled = False
        Me.RMenuViewException.Enabled = False

        Me.RMenuFormat.Enabled = False
        Me.RMenuFormat.Tag = Nothing
        Me.RBActiveMeasure.Text = "(none)"
        Me.RBActiveMeasure.Tag = Nothing

        ' Everything below needs a measure, so Nothing stops here with the reset state in place.
        If MyPivotMeasure Is Nothing Then Exit Sub

        MyMeasureCaption = MyPivotMeasure.Caption
        ' Long captions are cut so the ribbon label stays short. A 25-character caption becomes
        ' its first 20 characters plus "...", which is 23 characters. Len of Nothing is 0, so a
        ' missing caption goes to the Else branch.
        If Len(MyMeasureCaption) > 20 Then
            Me.RBActiveMeasure.Text = MyMeasureCaption.Substring(0, Math.Min(20, Len(MyMeasureCaption))) & "..."
        Else
            Me.RBActiveMeasure.Text = MyPivotMeasure.Caption
        End If
        Me.RBActiveMeasure.Tag = MyPivotMeasure

        Me.RMenuFormat.Enabled = True
        Me.RMenuFormat.Tag = MyPivotMeasure
        ' The remove-format button is only usable while the measure has a non-empty
        ' ConditionalFormat name.
        Me.RBFormatRemove.Enabled = Not String.IsNullOrEmpty(MyPivotMeasure.ConditionalFormat)
        ' Setting this Tag is what turns the group on at the Enabled check further down. That
        ' check is only reached with a measure, so the group always ends up enabled there.
        Me.RGroupConditionalFormatting.Tag = MyPivotMeasure

        'exceptions
        If MyPivotMeasure.PivotExceptions Is Nothing = False Then
            If MyPivotMeasure.PivotExceptions.Count > 0 Then
                ' Each exception gets one button in each of the edit, remove and view menus. All
                ' three buttons carry the exception itself in Tag, so a click can be traced back
                ' to the exception it belongs to.
                For Each MyDynamicPivotException In MyPivotMeasure.PivotExceptions
                    MyMenuRibbonButtonEdit = New C1.Win.C1Ribbon.RibbonButton
                    MyMenuRibbonButtonRemove = New C1.Win.C1Ribbon.RibbonButton
                    MyMenuRibbonButtonView = New C1.Win.C1Ribbon.RibbonButton

                    MyMenuRibbonButtonEdit.Text = MyDynamicPivotException.Name
                    MyMenuRibbonButtonRemove.Text = MyDynamicPivotException.Name
                    MyMenuRibbonButtonView.Text = MyDynamicPivotException.Name

                    MyMenuRibbonButtonEdit.Tag = MyDynamicPivotException
                    MyMenuRibbonButtonRemove.Tag = MyDynamicPivotException
                    MyMenuRibbonButtonView.Tag = MyDynamicPivotException

                    Me.RMenuEditException.Items.Add(MyMenuRibbonButtonEdit)
                    Me.RMenuRemoveException.Items.Add(MyMenuRibbonButtonRemove)
                    Me.RMenuViewException.Items.Add(MyMenuRibbonButtonView)

                    AddHandler MyMenuRibbonButtonEdit.Click, AddressOf OnEditException
                    AddHandler MyMenuRibbonButtonRemove.Click, AddressOf OnRemoveException
                    AddHandler MyMenuRibbonButtonView.Click, AddressOf OnViewException
                Next
            End If
        End If

        Me.RGroupConditionalFormatting.Enabled = Not (Me.RGroupConditionalFormatting.Tag Is Nothing)
        ' A menu is enabled only if at least one button was added. A measure with no exceptions,
        ' or a Nothing list, leaves all three disabled.
        Me.RMenuEditException.Enabled = Me.RMenuEditException.Items.Count > 0
        Me.RMenuRemoveException.Enabled = Me.RMenuRemoveException.Items.Count > 0
        Me.RMenuViewException.Enabled = Me.RMenuViewException.Items.Count > 0
        ' The data bar and icon set menus follow the group's state.
        Me.RMenuDataBars.Enabled = Me.RGroupConditionalFormatting.Enabled
        Me.RMenuIconSets.Enabled = Me.RGroupConditionalFormatting.Enabled

        'data bars
        If Me.RMenuDataBars.Enabled = True Then
            ' Each option is null-checked before use. The Checked values mirror DataBar.Applies,
            ' so at most one of None, Series and Set is checked.
            If Me.RBDataBarsNone Is Nothing = False Then
                Me.RBDataBarsNone.Checked = (MyPivotMeasure.DataBar.Applies = IconSetAppliesEnum.None)
            End If
            If Me.RBDataBarsSeries Is Nothing = False Then
                Me.RBDataBarsSeries.Checked = (MyPivotMeasure.DataBar.Applies = IconSetAppliesEnum.Series)
            End If
            If Me.RBDataBarsSet Is Nothing = False Then
                Me.RBDataBarsSet.Checked = (MyPivotMeasure.DataBar.Applies = IconSetAppliesEnum.Set)
            End If
            ' Line and fill colours only mean something when bars apply to a series or a set, so
            ' None disables both pickers.
            Me.RCBDataBarsLineColor.Enabled = (MyPivotMeasure.DataBar.Applies = IconSetAppliesEnum.Series OrElse MyPivotMeasure.DataBar.Applies = IconSetAppliesEnum.Set)
            Me.RCBDataBarsFillColor.Enabled = (MyPivotMeasure.DataBar.Applies = IconSetAppliesEnum.Series OrElse MyPivotMeasure.DataBar.Applies = IconSetAppliesEnum.Set)
        End If

        'icon sets
        If Me.RMenuIconSets.Enabled = True Then
            If Me.RBIconSetsNone Is Nothing = False Then
                ' Icon set options depend on SupportsConditionalFormat. Checked requires Enabled,
                ' so a measure without support shows no option checked.
                Me.RBIconSetsNone.Enabled = MyPivotMeasure.SupportsConditionalFormat
                Me.RBIconSetsNone.Checked = (Me.RBIconSetsNone.Enabled AndAlso MyPivotMeasure.IconSet.Applies = IconSetAppliesEnum.None)
            End If
            If Me.RBIconSetsSeries Is Nothing = False Then
                Me.RBIconSetsSeries.Enabled = MyPivotMeasure.SupportsConditionalFormat
                Me.RBIconSetsSeries.Checked = (Me.RBIconSetsSeries.Enabled AndAlso MyPivotMeasure.IconSet.Applies = IconSetAppliesEnum.Series)
            End If
            If Me.RBIconSetsSet Is Nothing = False Then
                Me.RBIconSetsSet.Enabled = MyPivotMeasure.SupportsConditionalFormat
                Me.RBIconSetsSet.Checked = (Me.RBIconSetsSet.Enabled AndAlso MyPivotMeasure.IconSet.Applies = IconSetAppliesEnum.Set)
            End If
            If Me.RBIconSetsView Is Nothing = False Then
                Me.RBIconSetsView.Enabled = MyPivotMeasure.SupportsConditionalFormat
            End If
        End If

        ' The menus keep the measure in Tag; OnIconSetsClick reads it back from there.
        Me.RMenuDataBars.Tag = MyPivotMeasure
        Me.RMenuIconSets.Tag = MyPivotMeasure
    End Sub

    ''' <summary>
    ''' Asks the pivot table to remove the active measure's format, then refreshes the remove
    ''' button.
    ''' </summary>
    Private Sub OnRemoveFormat(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyPivotMeasure As PivotMeasure

        If Me.RBActiveMeasure.Enabled = False Then Exit Sub
        If Me.RBActiveMeasure.Tag Is Nothing Then Exit Sub
        ' This test is an exact type match, so an object of a type derived from PivotMeasure is
        ' also rejected.
        If Me.RBActiveMeasure.Tag.GetType Is GetType(PivotMeasure) = False Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.RaiseOperation(PivotTableOperations.RemoveFormat, Me.RBActiveMeasure.Tag)
        MyPivotMeasure = Me.RBActiveMeasure.Tag
        ' ConditionalFormat is read again after the operation, so the button reflects whatever the
        ' operation left behind.
        Me.RBFormatRemove.Enabled = Not String.IsNullOrEmpty(MyPivotMeasure.ConditionalFormat)
    End Sub

    Private Sub OnSelectedFormat(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyPivotMeasure As PivotMeasure
        Dim MySenderTag As String

        If Me.RBActiveMeasure.Enabled = False Then Exit Sub
        If Me.RBActiveMeasure.Tag Is Nothing Then Exit Sub
        If Me.RBActiveMeasure.Tag.GetType Is GetType(PivotMeasure) = False Then Exit Sub
        If Me.PivotTable Is Nothing = True Then Exit Sub

        ' Select Case True runs the first case that is true. The "more formats" button is handled
        ' apart from the buttons that name a format.
        Select Case True
            Case MySender Is Me.RBFormatMore
                Me.PivotTable.RaiseOperation(PivotTableOperations.MoreFormats, Me.RBActiveMeasure.Tag)
            Case Else
                ' Other senders are cast to RibbonButton, and their Tag string is the format name.
                ' An empty Tag ends the handler without changing anything.
                MySenderTag = CStr(CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag)
                If String.IsNullOrEmpty(MySenderTag) Then Exit Sub
                ' The format is stored on the measure before SelectFormat is raised, so the
                ' operation sees the new value.
                CType(Me.RBActiveMeasure.Tag, PivotMeasure).ConditionalFormat = MySenderTag
                Me.PivotTable.RaiseOperation(PivotTableOperations.SelectFormat, Me.RBActiveMeasure.Tag)
        End Select

        MyPivotMeasure = Me.RBActiveMeasure.Tag
        Me.RBFormatRemove.Enabled = Not String.IsNullOrEmpty(MyPivotMeasure.ConditionalFormat)
    End Sub 'OnSelectedFormat

    ''' <summary>
    ''' Opens the icon set rules dialog for the measure kept in RMenuIconSets.Tag. AddFormat is
    ''' raised only if the user accepted the dialog.
    ''' </summary>
    Private Sub OnIconSetsClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyPivotMeasure As PivotMeasure
        ' Any exception raised in here is caught and discarded, so a failure simply ends the
        ' handler.
        Try
            If MySender Is Nothing = True Then Exit Sub
            If Me.RMenuIconSets.Enabled = False Then Exit Sub
            If Me.RMenuIconSets.Tag Is Nothing Then Exit Sub
            If Me.RMenuIconSets.Tag.GetType Is GetType(PivotMeasure) = False Then Exit Sub
            If Me.PivotTable Is Nothing = True Then Exit Sub

            MyPivotMeasure = Me.RMenuIconSets.Tag
            ' The Using block disposes the dialog even if ShowDialog or the operation throws.
            Using MyDialogFormattingRules As New DialogIconSetRules(Me.PowerPanel, Me.PivotTable, MyPivotMeasure)
                MyDialogFormattingRules.ShowDialog(Me)
                If MyDialogFormattingRules.Accepted = True Then
                    Me.PivotTable.RaiseOperation(PivotTableOperations.AddFormat, MyPivotMeasure)
                End If
                MyDialogFormattingRules.Dispose()
            End Using
        Catch ex As System.Exception
        End Try

    End Sub

#End Region
End Class
