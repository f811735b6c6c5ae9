' Syncs the ribbon's numeric-format, exception and conditional-format controls with one pivot
' measure, and handles clicks on the format buttons. InitialiseConditionalMenus first disables and
' clears every related control. If a measure is given, it stores the measure in several controls'
' Tag properties and rebuilds the exception menus with one button per exception. The format
' handlers read the measure back from RBNumericFormat.Tag and ask PivotTableSelection to run an
' operation keyed by the measure's UniqueName. They then re-derive whether RBFormatRemove is
' enabled, so they rely on InitialiseConditionalMenus having run for the current measure.
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Lormetro.Client
Imports Lormetro.Core

Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region "Ribbon Components"


#End Region

#Region "Set State of Buttons for other measures"
    Friend Sub InitialiseConditionalMenus(ByVal MyPivotMeasure As PivotMeasure)

        Dim Setting As String
        Dim MyEditButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyPivotException As PivotException
        Dim MyRemoveButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyViewButton As C1.Win.C1Ribbon.RibbonButton

        ' Runs before the three menus are cleared below, while the previous exception buttons are
        ' still held in them.
        RemoveExceptionHandlers()

        ' Every control is reset first, so a Nothing measure leaves the ribbon showing "(none)"
        ' with the format group and exception menus disabled.
        RBConditionalFormat.Enabled = False
        RBConditionalFormat.Tag = Nothing

        RMExceptionsEdit.Items.Clear()
        RBExceptionsRemove1.Items.Clear()
        RMExceptionsView.Items.Clear()

        RMExceptionsEdit.Enabled = False
        RBExceptionsRemove1.Enabled = False
        RMExceptionsView.Enabled = False

        RGNumericFormat.Enabled = False
        RGNumericFormat.Tag = Nothing

        RBNumericFormat.Text = "(none)"
        RBNumericFormat.Tag = Nothing

        If MyPivotMeasure Is Nothing Then Exit Sub

        Setting = CStr(MyPivotMeasure.MeasureFormat)

        ' Long format strings are cut for display. A 25-character format shows its first 20
        ' characters plus "...", 23 in all, while one of 20 or fewer characters shows unchanged.
        If Setting.Length > 20 Then

            RBNumericFormat.Text = Setting.Substring(0, Math.Min(20, Setting.Length)) & "..."

        Else

            RBNumericFormat.Text = MyPivotMeasure.MeasureFormat

        End If

        ' This Tag is what OnRemoveFormat and OnSelectedFormat read back to find the measure they
        ' act on.
        RBNumericFormat.Tag = MyPivotMeasure

        RGNumericFormat.Enabled = True
        RGNumericFormat.Tag = MyPivotMeasure

        ' Removing a format is offered only when the measure has a non-empty DefaultMeasureFormat.
        RBFormatRemove.Enabled = Not String.IsNullOrEmpty(MyPivotMeasure.DefaultMeasureFormat)

        RBConditionalFormat.Tag = MyPivotMeasure

        ' Each exception yields three buttons, one each for the edit, remove and view menus. All
        ' three carry the same exception object in Tag, so the click handlers can tell which
        ' exception was chosen.
        If Not MyPivotMeasure.PivotExceptions Is Nothing AndAlso MyPivotMeasure.PivotExceptions.Count > 0 Then

            For Each MyPivotException In MyPivotMeasure.PivotExceptions

                MyEditButton = New C1.Win.C1Ribbon.RibbonButton
                MyRemoveButton = New C1.Win.C1Ribbon.RibbonButton
                MyViewButton = New C1.Win.C1Ribbon.RibbonButton

                MyEditButton.Text = MyPivotException.Name
                MyRemoveButton.Text = MyPivotException.Name
                MyViewButton.Text = MyPivotException.Name

                MyEditButton.Tag = MyPivotException
                MyRemoveButton.Tag = MyPivotException
                MyViewButton.Tag = MyPivotException

                RMExceptionsEdit.Items.Add(MyEditButton)
                RBExceptionsRemove1.Items.Add(MyRemoveButton)
                RMExceptionsView.Items.Add(MyViewButton)

                AddHandler MyEditButton.Click, AddressOf OnEditException

                AddHandler MyRemoveButton.Click, AddressOf OnRemoveException

                AddHandler MyViewButton.Click, AddressOf OnViewException

            Next

        End If

        ' Tag was set to the measure above, so conditional formatting is enabled whenever a
        ' measure was passed in.
        RBConditionalFormat.Enabled = Not (RBConditionalFormat.Tag Is Nothing)

        ' Each exception menu is enabled only if the loop added at least one button, so a measure
        ' without exceptions leaves all three disabled.
        RMExceptionsEdit.Enabled = RMExceptionsEdit.Items.Count > 0
        RBExceptionsRemove1.Enabled = RBExceptionsRemove1.Items.Count > 0
        RMExceptionsView.Enabled = RMExceptionsView.Items.Count > 0 ' Enable only if any exceptions exist

        ' Data bars and icon sets follow the conditional-format button, so both are off when no
        ' measure is selected.
        RBDataBars.Enabled = RBConditionalFormat.Enabled
        RBIconSets.Enabled = RBConditionalFormat.Enabled

        If RBDataBars.Enabled Then

            ' Each sub-button is checked for Nothing before use, and the matching radio state
            ' follows the data bar's Applies value.
            If Not RBDataBarsNone Is Nothing Then

                RBDataBarsNone.Checked = (MyPivotMeasure.ConditionalFormatDataBar.Applies = IconSetAppliesEnum.ISA_None)

            End If

            If Not RBDataBarsSeries Is Nothing Then

                RBDataBarsSeries.Checked = (MyPivotMeasure.ConditionalFormatDataBar.Applies = IconSetAppliesEnum.ISA_Series)

            End If

            If Not RBDataBarsSet Is Nothing Then

                RBDataBarsSet.Checked = (MyPivotMeasure.ConditionalFormatDataBar.Applies = IconSetAppliesEnum.Dimension)

            End If

            ' The colour pickers are enabled only when the data bar applies to a series or a
            ' dimension, not when it is ISA_None.
            RCBDataBarsLineColor.Enabled = ((MyPivotMeasure.ConditionalFormatDataBar.Applies = IconSetAppliesEnum.ISA_Series) OrElse (MyPivotMeasure.ConditionalFormatDataBar.Applies = IconSetAppliesEnum.Dimension))
            RCBDataBarsFillColor.Enabled = ((MyPivotMeasure.ConditionalFormatDataBar.Applies = IconSetAppliesEnum.ISA_Series) OrElse (MyPivotMeasure.ConditionalFormatDataBar.Applies = IconSetAppliesEnum.Dimension))

        End If

        If RBIconSets.Enabled Then

            If Not RBIconSetsNone Is Nothing Then

                ' When the measure disallows icon sets, every option is disabled. Checked also
                ' requires Enabled, so nothing shows as selected.
                RBIconSetsNone.Enabled = MyPivotMeasure.AllowIconSets
                RBIconSetsNone.Checked = RBIconSetsNone.Enabled AndAlso MyPivotMeasure.ConditionalFormatIcon.Applies = IconSetAppliesEnum.ISA_None

            End If

            If Not RBIconSetsSeries Is Nothing Then

                RBIconSetsSeries.Enabled = MyPivotMeasure.AllowIconSets
                RBIconSetsSeries.Checked = RBIconSetsSeries.Enabled AndAlso MyPivotMeasure.ConditionalFormatIcon.Applies = IconSetAppliesEnum.ISA_Series

            End If

            If Not RBIconSetsSet Is Nothing Then

                RBIconSetsSet.Enabled = MyPivotMeasure.AllowIconSets
                RBIconSetsSet.Checked = RBIconSetsSet.Enabled AndAlso MyPivotMeasure.ConditionalFormatIcon.Applies = IconSetAppliesEnum.Dimension

            End If

            If Not RBIconSetsView Is Nothing Then

                RBIconSetsView.Enabled = MyPivotMeasure.AllowIconSets

            End If

        End If

        ' Storing the measure here lets the data-bar and icon-set actions find the measure they
        ' act on.
        RBDataBars.Tag = MyPivotMeasure
        RBIconSets.Tag = MyPivotMeasure

    End Sub
#End Region

    Private Sub OnRemoveFormat(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim MyMeasure As PivotMeasure

        ' Guard chain: the numeric-format button must be enabled and tagged with exactly a
        ' PivotMeasure (a subclass fails the GetType comparison), and a pivot table selection must
        ' exist.
        If Not RBNumericFormat.Enabled Then Exit Sub
        If RBNumericFormat.Tag Is Nothing Then Exit Sub
        If Not RBNumericFormat.Tag.GetType() Is GetType(PivotMeasure) Then Exit Sub
        If PivotTableSelection Is Nothing Then Exit Sub

        PivotTableSelection.DoPivotTableOperation(PivotTableOperations.RemoveFormat, CType(RBNumericFormat.Tag, PivotMeasure).UniqueName)

        MyMeasure = CType(RBNumericFormat.Tag, PivotMeasure)
        ' Re-evaluated after the operation, so the button reflects the measure's
        ' DefaultMeasureFormat as it stands afterwards.
        RBFormatRemove.Enabled = Not String.IsNullOrEmpty(MyMeasure.DefaultMeasureFormat)

    End Sub

    Private Sub OnSelectedFormat(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim MyMeasure As PivotMeasure
        Dim MyText As String

        If Not RBNumericFormat.Enabled Then Exit Sub
        If RBNumericFormat.Tag Is Nothing Then Exit Sub
        If Not RBNumericFormat.Tag.GetType() Is GetType(PivotMeasure) Then Exit Sub
        If PivotTableSelection Is Nothing Then Exit Sub

        ' Select Case True takes the first case that holds. RBFormatMore hands the choice to the
        ' AddFormatFromButtonClick operation, and any other sender's button text is used as the
        ' format string itself.
        Select Case True

            Case MySender Is RBFormatMore

                PivotTableSelection.DoPivotTableOperation(PivotTableOperations.AddFormatFromButtonClick, CType(RBNumericFormat.Tag, PivotMeasure).UniqueName)

            Case Else

                MyText = CType(CType(MySender, C1.Win.C1Ribbon.RibbonButton).Text, String)
                ' A button with empty text leaves the measure and pivot table unchanged.
                If String.IsNullOrEmpty(MyText) Then Exit Sub
                ' The format is written to the measure before the operation runs, so AddFormat
                ' works with the new value.
                CType(RBNumericFormat.Tag, PivotMeasure).MeasureFormat = MyText
                PivotTableSelection.DoPivotTableOperation(PivotTableOperations.AddFormat, CType(RBNumericFormat.Tag, PivotMeasure).UniqueName)

        End Select

        ' As in OnRemoveFormat, the remove button is refreshed from the measure's state after the
        ' operation.
        MyMeasure = CType(RBNumericFormat.Tag, PivotMeasure)
        RBFormatRemove.Enabled = Not String.IsNullOrEmpty(MyMeasure.DefaultMeasureFormat)

    End Sub

End Class
