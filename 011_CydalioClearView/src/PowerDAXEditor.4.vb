' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another DAX editor design.
Imports Cydalio.Business
Imports Cydalio.Security
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.DBServer
Imports System.Reflection
Imports Lormetro.Client.net2
Imports Lormetro.Core.net2
Imports PowerPanels.TabularModels
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap

Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements IDAXTableEvents
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

    ''' <summary>
    ''' Sets up the editor window once its controls exist: it loads the window icon from an embedded
    ''' resource, attaches the shared crlInputPanel to the form and its dialogs, and hosts several
    ''' option forms inside ribbon groups. It then docks DAXEditor1 according to EditAs and rebuilds
    ''' the measure-group buttons in rbnTableBar_Measure, with an "All" button first.
    ''' OnMeasureGroupSelected handles clicks on those buttons. It reads each button's Tag to set or
    ''' clear the measure group on PivotFieldList1, AxisView1 and AxisView2, and then re-runs their
    ''' analysis.
    ''' </summary>
    Public Sub InitialiseControls()

        Try
            ' If the resource is missing, the stream is Nothing and the current icon stays; any
            ' exception is shown through ErrorDlg and setup continues, since the next block has
            ' its own Try.
            Dim asm As [Assembly] = System.Reflection.[Assembly].GetExecutingAssembly()
            Dim stream As System.IO.Stream = asm.GetManifestResourceStream("PowerPanels24.ico")
            Dim Logo As Icon
            If stream IsNot Nothing Then
                Logo = New Icon(stream)
                If Logo IsNot Nothing Then Me.Icon = Logo
            End If
        Catch ex As Exception
            ErrorDlg.Show(ex)
        End Try
        ' These calls share one Try, so an exception in any of them skips every later input-panel
        ' and Parent assignment in this block.
        Try
            C1InputPanel1.SetInputPanel(Me, crlInputPanel)
            C1InputPanel1.SetInputPanel(vw_cdlReportManager, crlInputPanel)
            C1InputPanel1.SetInputPanel(dlgSaveView, crlInputPanel)
            C1InputPanel1.SetInputPanel(dlgAbout, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmSelectDimensionMembers, crlInputPanel)
            C1InputPanel1.SetInputPanel(OptionsDlg, crlInputPanel)
            C1InputPanel1.SetInputPanel(DisplayOptionsDlg, crlInputPanel)
            C1InputPanel1.SetInputPanel(SortOptionsDlg, crlInputPanel)
            C1InputPanel1.SetInputPanel(ItemDisplayOptionsDlg, crlInputPanel)
            C1InputPanel1.SetInputPanel(DateRelativitiesDlg, crlInputPanel)
            C1InputPanel1.SetInputPanel(ConditionalFormatDlg, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmUserOptions, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmReportOptions, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmReportChartOptions, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmReportFooterOptions, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmConnectionInfo, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmAnnotations, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmPublishToPowerPoint, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmPrintPreview, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmExportToExcel, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmSelectConnection, crlInputPanel)
            C1InputPanel1.SetInputPanel(FrmTestDialog, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmReportFilterOptions, crlInputPanel)
            C1InputPanel1.SetInputPanel(frmFormatPosition, crlInputPanel)

            ' These dialogs write to the main form's StatusBar1 rather than to a bar of their own.
            OptionsDlg.StatusBar1 = StatusBar1
            ItemDisplayOptionsDlg.StatusBar1 = StatusBar1

            DisplayOptionsDlg.StatusBar1 = StatusBar1
            SortOptionsDlg.StatusBar1 = StatusBar1
            ConditionalFormatDlg.StatusBar1 = StatusBar1


            ' Each form is hosted in a ribbon group found by page and group index, so reordering
            ' the ribbon's pages or groups moves or breaks these placements.
            frmUserOptions.Parent = rtbInsight.GetPage(9).GetGroup(0)
            frmReportOptions.Parent = rtbInsight.GetPage(10).GetGroup(0)

            frmReportChartOptions.Parent = rtbInsight.GetPage(10).GetGroup(7)
            frmReportFooterOptions.Parent = rtbInsight.GetPage(10).GetGroup(11)

            frmConnectionInfo.Parent = rtbInsight.GetPage(10).GetGroup(14)
            frmAnnotations.Parent = rtbInsight.GetPage(10).GetGroup(15)

            frmPublishToPowerPoint.Parent = rtbInsight.GetPage(11).GetGroup(0)
            frmPrintPreview.Parent = rtbInsight.GetPage(11).GetGroup(4)
            frmExportToExcel.Parent = rtbInsight.GetPage(11).GetGroup(5)
            frmSelectConnection.Parent = rtbInsight.GetPage(12).GetGroup(2)
            FrmTestDialog.Parent = rtbInsight.GetPage(13).GetGroup(2)

            frmReportFilterOptions.Parent = rtbInsight.GetPage(10).GetGroup(5)
            frmFormatPosition.Parent = rtbInsight.GetPage(10).GetGroup(8)

        Catch ex As Exception
            ErrorDlg.Show(ex)
        End Try

        ' With EditAs checked, the editor is docked to the top and sized 20 less than PNLEditor,
        ' so a 300-high panel gives a 280-high editor; otherwise it fills the panel.
        If EditAs.IsChecked = True Then

            DAXEditor1.DockingMode = Cydalio.Win.Controls.DAXEditor.enumDockingMode.Top

            DAXEditor1.Dock = DockStyle.Top

            DAXEditor1.Height = PNLEditor.Height - 20


        Else

            DAXEditor1.DockingMode = Cydalio.Win.Controls.DAXEditor.enumDockingMode.Fill

            DAXEditor1.Dock = DockStyle.Fill
        End If


        If Not mvarPivotFunctionSource Is Nothing Then mvarPivotFunctionSource.Dock = DockStyle.Fill

        ' Clearing first keeps repeated calls from duplicating buttons.
        Me.rbnTableBar_Measure.Items.Clear()

        If Not PivotFieldList1 Is Nothing AndAlso PivotFieldList1.MeasureGroups.Count > 0 Then

            Dim rbn As C1.Win.C1Ribbon.RibbonButton
            Dim mg As MeasureGroup
            For Each mg In PivotFieldList1.MeasureGroups

                ' The button shows the group's name and carries the MeasureGroup itself in Tag,
                ' which the handler reads back.
                rbn = New C1.Win.C1Ribbon.RibbonButton(mg.Name)
                rbn.Tag = mg

                AddHandler rbn.Click, AddressOf OnMeasureGroupSelected

                Me.rbnTableBar_Measure.Items.Add(rbn)

            Next

        End If

        ' The list was just cleared, so Count > 0 only when the loop ran, which means
        ' PivotFieldList1 is not Nothing below. With no measure groups, no "All" button is added.
        If Me.rbnTableBar_Measure.Items.Count > 0 Then
            Dim rbn As C1.Win.C1Ribbon.RibbonButton
            rbn = New C1.Win.C1Ribbon.RibbonButton("All")

            AddHandler rbn.Click, AddressOf OnMeasureGroupSelected
            rbn.Tag = PivotFieldList1.MeasureGroups
            rbnTableBar_Measure.Items.Insert(0, rbn)

            rbnTableBar_Measure.SelectedItem = rbn


        End If

    End Sub
    ''' <summary>
    ''' Shared click handler for every button that InitialiseControls adds to rbnTableBar_Measure.
    ''' </summary>
    Private Sub OnMeasureGroupSelected(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim rbn As C1.Win.C1Ribbon.RibbonButton
        Dim bAll As Boolean

        ' Senders that are not ribbon buttons, or buttons without a Tag, are ignored.
        If MySender Is Nothing Then Exit Sub

        rbn = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        If rbn Is Nothing Then Exit Sub
        If rbn.Tag Is Nothing Then Exit Sub

        ' The "All" button is recognised only by its Tag being exactly a MeasureGroups collection.
        ' Choosing it clears the group on each view and then re-runs the analysis below.
        bAll = rbn.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroups)

        If bAll = False Then

            ' The type check is exact, so any other Tag type leaves the views unchanged and skips
            ' the analysis.
            If Not rbn.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroup) Then Exit Sub

            Try
                ' An exception partway through is swallowed, which can leave the three views on
                ' different groups.
                Me.PivotFieldList1.MeasureGroup = CType(rbn.Tag, Cydalio.Connectors.Olap.MeasureGroup)
                AxisView1.MeasureGroup = CType(rbn.Tag, Cydalio.Connectors.Olap.MeasureGroup)
                AxisView2.MeasureGroup = CType(rbn.Tag, Cydalio.Connectors.Olap.MeasureGroup)
            Catch ex As Exception
            End Try

            rbnTableBar_Measure.SelectedItem = rbn

        Else

            Try
                Me.PivotFieldList1.MeasureGroup = Nothing
                AxisView1.MeasureGroup = Nothing
                AxisView2.MeasureGroup = Nothing
            Catch ex As Exception
            End Try

        End If

        Try

            ' Both branches reach this point. All three Analyse calls share one Try, so an
            ' exception in the field list skips both axis views.
            Me.PivotFieldList1.Analyse()
            AxisView1.Analyse()
            AxisView2.Analyse()

        Catch ex As Exception

        End Try

        ' The selection is set here for both branches, so this is where the "All" button becomes
        ' selected.
        rbnTableBar_Measure.SelectedItem = rbn

    End Sub

End Class
