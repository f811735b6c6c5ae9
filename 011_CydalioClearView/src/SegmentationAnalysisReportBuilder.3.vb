' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Imports System.IO
Imports Cydalio.DBServer
Imports Cydalio.Connectors
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Utils
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports System.EventArgs
Imports Cydalio.Win.Connection

Partial Public Class SegmentationAnalysisReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements IDesignOlapReport
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema
    Implements IImageList

#Region "Private Variables"


    '*******Dialog result

#End Region

#Region "Initialisation"

    ''' <summary>
    ''' Prepares the report builder form for use. It sets the form icon from an embedded resource,
    ''' docks the report, tree and query controls into their panels, and pushes the form's colour
    ''' schema to the panels and their first child controls. It then fills the measure-group ribbon
    ''' combo with one button per non-empty group, plus an "All" entry, and localises the form when
    ''' a language is set. Clicking a combo button runs OnMeasureGroupSelected, which reloads the
    ''' measure, row and column selectors from the button's Tag. The OK and Cancel handlers hide the
    ''' form and record the outcome in mvarDialogOk.
    ''' </summary>
    Friend Sub InitialiseControls()

        Try
            ' If the resource is missing or the icon can't be built, the empty Catch swallows the
            ' failure and the form keeps its default icon.
            Dim mStream As System.IO.Stream = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PowerPanels24.ico")
            Dim mIcon As System.Drawing.Icon = New System.Drawing.Icon(mStream)
            If Not mIcon Is Nothing Then
                Me.Icon = mIcon
            End If
        Catch ex As Exception
        End Try

        Me.StatusProgressBar.Value = 0
        Me.StatusProgressBar.Visible = False

        Me.ReportToolbar.ColorSchema = Me.ColorSchema
        Me.ReportToolbar.ImageList = Me.ImageList

        ' All three selectors start with every measure group loaded, which matches the "All" entry
        ' that is selected further down.
        Me.MeasureSelector.LoadAllMeasureGroups()
        Me.RowSelector.LoadAllMeasureGroups()
        Me.ColumnSelector.LoadAllMeasureGroups()

        Me.MeasurePanel.Controls.Add(Me.MeasureSelector)
        Me.RowPanel.Controls.Add(Me.RowSelector)
        Me.ColumnPanel.Controls.Add(Me.ColumnSelector)

        Me.MeasurePanel.Height = 48
        Me.RowPanel.Height = 44
        Me.ColumnPanel.Height = 90

        Me.ReportPanel.Controls.Add(Me.ReportView)
        DockInParent(Me.ReportView, Me.ReportPanel)
        Me.ReportView.BringToFront()
        Me.ReportPanel.Visible = True

        Me.TreeViewPanel.Controls.Add(Me.ReportTreeView)
        DockInParent(Me.ReportTreeView, Me.TreeViewPanel)
        Me.ReportTreeView.BringToFront()
        Me.TreeViewPanel.Visible = True

        Me.QueryPanel.Controls.Add(Me.QueryEditor)
        DockInParent(Me.QueryEditor, Me.QueryPanel)
        Me.QueryEditor.BringToFront()
        Me.QueryPanel.Visible = True

        Me.SmartPanels.ColorSchema = Me.ColorSchema
        Me.MainSmartPanel.ColorSchema = Me.ColorSchema

        ' Each smart panel gets the schema. Its first child control gets it only if that control's
        ' type implements IColorSchema, because GetInterface returns Nothing otherwise.
        For Each mSmartPanel As SmartPanel In Me.SmartPanels.Panels
            mSmartPanel.ColorSchema = Me.ColorSchema
            If mSmartPanel.Controls.Count <= 0 Then Continue For
            Dim mType As Type = mSmartPanel.Controls(0).GetType.GetInterface(GetType(IColorSchema).FullName)
            If mType Is Nothing Then Continue For
            If Not mType.IsInterface Then Continue For
            CType(mSmartPanel.Controls(0), IColorSchema).ColorSchema = Me.ColorSchema
        Next

        Me.ButtonSetSuperTooltip()

        Me.MeasureGroupComboBox.Items.Clear()

        Try
            ' Get the measure groups and add too

            If Me.SelectedCube Is Nothing Then Exit Try
            ' Measure groups come only from the cube's first level. Any missing piece leaves the
            ' combo empty through Exit Try.
            If Me.SelectedCube.Levels.Count <= 0 Then Exit Try

            Dim mDevice As Level = Me.SelectedCube.Levels(0)
            If mDevice Is Nothing Then Exit Try
            Dim mMeasureGroups As MeasureGroups = mDevice.MeasureGroups
            If mMeasureGroups Is Nothing Then Exit Try
            If mMeasureGroups.Count <= 0 Then Exit Try


            For Each mMeasureGroup As MeasureGroup In mMeasureGroups
                ' Groups with no measures get no button. For example, if group A has 2 measures
                ' and group B has 0, only A is listed.
                If mMeasureGroup.Measures(False) Is Nothing Then Continue For
                If mMeasureGroup.Measures(False).Count <= 0 Then Continue For

                Dim mButton As RibbonButton
                mButton = New RibbonButton(mMeasureGroup.Name)
                AddHandler mButton.Click, AddressOf OnMeasureGroupSelected
                Me.MeasureGroupComboBox.Items.Add(mButton)
                ' The Tag keeps the MeasureGroup itself, so OnMeasureGroupSelected can load it
                ' without looking it up again.
                mButton.Tag = mMeasureGroup

            Next

            ' "All" is added only when at least one group button exists. It is tagged with the
            ' whole MeasureGroups collection, inserted first and selected. With A as the only
            ' valid group, the items are "All", then "A".
            If Me.MeasureGroupComboBox.Items.Count > 0 Then
                Dim mAllButton As RibbonButton
                mAllButton = New RibbonButton("All")
                AddHandler mAllButton.Click, AddressOf OnMeasureGroupSelected
                mAllButton.Tag = mMeasureGroups
                Me.MeasureGroupComboBox.Items.Insert(0, mAllButton)
                Me.MeasureGroupComboBox.SelectedItem = mAllButton
            End If


        Catch ex As Exception
        End Try

        ' Localisation is skipped entirely while the language is Unknown.
        If Me.Localization.Language = LanguageEnum.Unknown Then Exit Sub

        Me.LocaliseForm()

    End Sub


#End Region

    ''' <summary>
    ''' Picks the reload path from the exact runtime type of the Tag. A MeasureGroups tag reloads
    ''' everything, a MeasureGroup tag loads just that group, and any other Tag does nothing.
    ''' Selector errors are swallowed, but the clicked button still becomes the selected item.
    ''' </summary>
    Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mButton As C1.Win.C1Ribbon.RibbonButton
        If MySender Is Nothing Then Exit Sub
        mButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        If mButton Is Nothing Then Exit Sub
        If mButton.Tag Is Nothing Then Exit Sub

        If mButton.Tag.GetType Is GetType(MeasureGroups) Then
            Try
                Me.MeasureSelector.LoadAllMeasureGroups()
                Me.RowSelector.LoadAllMeasureGroups()
                Me.ColumnSelector.LoadAllMeasureGroups()
            Catch ex As Exception
            End Try
            Me.MeasureGroupComboBox.SelectedItem = mButton
        ElseIf mButton.Tag.GetType Is GetType(MeasureGroup) Then
            Try
                Me.MeasureSelector.LoadMeasureGroup(CType(mButton.Tag, MeasureGroup))
                Me.RowSelector.LoadMeasureGroup(CType(mButton.Tag, MeasureGroup))
                Me.ColumnSelector.LoadMeasureGroup(CType(mButton.Tag, MeasureGroup))
            Catch ex As Exception
            End Try
            Me.MeasureGroupComboBox.SelectedItem = mButton
        End If

    End Sub

    ''' <summary>
    ''' Hides rather than closes, so the form and its selections stay available for the caller to
    ''' read along with mvarDialogOk.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.Hide()
        Me.mvarDialogOk = True

    End Sub

    ''' <summary>
    ''' Cancel also only hides the form, leaving mvarDialogOk False so the caller can tell the
    ''' outcome apart from OK.
    ''' </summary>
    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.Hide()
        Me.mvarDialogOk = False
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

End Class
