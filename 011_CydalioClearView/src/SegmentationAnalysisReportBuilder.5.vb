' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions

Partial Public Class SegmentationAnalysisReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, IDesignOlapReport

    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

    ''' <summary>
    ''' Saves the segmentation report through a save dialog, builds the ribbon settings group once,
    ''' re-runs the data update when a limit changes, and drives the status bar. Saving first checks
    ''' the form, then follows the current report file up to its solution. It takes the first sheet,
    ''' group and panel type from the data source, adds a report to the chosen file and assigns that
    ''' panel type to the file's first panel. The ribbon setup returns early when the group already
    ''' has items, so handlers are attached only once.
    ''' </summary>
    Private Sub MenuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyReportFile As SolutionFile
        ' Verify must pass and the current file must reach a parent solution, because the dialog
        ' is opened on that solution; any missing link ends the save silently.
        If Not Verify() Then Exit Sub
        If mvarReportFile Is Nothing Then Exit Sub
        If mvarReportFile.ParentFolder Is Nothing Then Exit Sub
        If mvarReportFile.ParentFolder.ParentSolution Is Nothing Then Exit Sub
        Dim MyPowerPanel As IPowerPanel = Me
        Using MyDialogSave As New DialogSave(MyPowerPanel, mvarReportFile.ParentFolder.ParentSolution)
            MyReportFile = MyDialogSave.SaveFile(MyPowerPanel, Me)
        End Using
        ' No returned file means nothing is written.
        If MyReportFile Is Nothing Then Exit Sub

        Try

            ' Only the first entry at each level is used; an empty collection at any level stops
            ' the save without adding a report, even though a file was already chosen.
            Dim MyReportSheetTypes As ReportSheetTypes = mvarDataSource.GetReportSheetTypes
            If MyReportSheetTypes Is Nothing Then Exit Sub
            If MyReportSheetTypes.Count <= 0 Then Exit Sub
            Dim MyReportSheetType As ReportSheetType = MyReportSheetTypes(0)

            If MyReportSheetType.ReportGroupTypes.Count <= 0 Then Exit Sub
            Dim MyReportGroupType As ReportGroupType = MyReportSheetType.ReportGroupTypes(0)
            If MyReportGroupType.ReportPanelTypes.Count <= 0 Then Exit Sub
            Dim MyReportPanelType As ReportPanelType = MyReportGroupType.ReportPanelTypes(0)

            ' The whole sheet type collection is passed to AddReport, and the file's first sheet,
            ' group and panel are then read by index; any exception here goes to the Catch below.
            MyReportFile.AddReport(MyReportSheetTypes, New LinkedParameters, String.Empty, False)
            Dim MyReportSheet As ReportSheet = MyReportFile.ReportSheets(0)
            Dim MyReportGroup As ReportGroup = MyReportSheet.ReportGroups(0)
            Dim MyReportPanel As ReportPanel = MyReportGroup.ReportPanels(0)
            MyReportPanel.ReportPanelType = MyReportPanelType

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(Me, ex.Message)
        End Try

    End Sub

    Friend Sub PrepareSegmentationAnalysisMenus()

        ' A non-empty group means the menus were already built, so repeated calls add neither
        ' duplicate items nor duplicate handlers.
        If rgSegmentationAnalysis.Items.Count > 0 Then Exit Sub

        RMSegmentationAnalysisNodeSize = New C1.Win.C1Ribbon.RibbonMenu
        RTGSegAnalysisNodeSize = New C1.Win.C1Ribbon.RibbonToggleGroup
        RTBSegAnalysisNodeSizeSmall = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBSegAnalysisNodeSizeMedium = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBSegAnalysisNodeSizeLarge = New C1.Win.C1Ribbon.RibbonToggleButton
        RNBSegmentationMaxNodes = New C1.Win.C1Ribbon.RibbonNumericBox
        RNBSegmentationmaxMembers = New C1.Win.C1Ribbon.RibbonNumericBox

        RMSegmentationAnalysisNodeSize.Items.Add(RTGSegAnalysisNodeSize)
        SetRibbonTabItemName(RMSegmentationAnalysisNodeSize, "RMSegmentationAnalysisNodeSize")
        RMSegmentationAnalysisNodeSize.Text = "Node Size"

        RTGSegAnalysisNodeSize.Items.Add(RTBSegAnalysisNodeSizeSmall)
        RTGSegAnalysisNodeSize.Items.Add(RTBSegAnalysisNodeSizeMedium)
        RTGSegAnalysisNodeSize.Items.Add(RTBSegAnalysisNodeSizeLarge)
        SetRibbonTabItemName(RTGSegAnalysisNodeSize, "RTGABCAnalysisNodeSize")

        SetRibbonTabItemName(RTBSegAnalysisNodeSizeSmall, "RTBABCAnalysisNodeSizeSmall")
        RTBSegAnalysisNodeSizeSmall.Text = "Small"

        SetRibbonTabItemName(RTBSegAnalysisNodeSizeMedium, "RTBABCAnalysisNodeSizeMedium")
        RTBSegAnalysisNodeSizeMedium.Text = "Medium"

        SetRibbonTabItemName(RTBSegAnalysisNodeSizeLarge, "RTBABCAnalysisNodeSizeLarge")
        RTBSegAnalysisNodeSizeLarge.Text = "Large"

        RNBSegmentationMaxNodes.Text = "Max Nodes    "
        ' The Decimal(Integer()) form takes low, middle and high bits plus a flags word, so {6, 0,
        ' 0, 0} is 6 with scale 0; the value starts at this minimum and no maximum is set here.
        RNBSegmentationMaxNodes.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        RNBSegmentationMaxNodes.Value = 6
        SetRibbonTabItemName(RNBSegmentationMaxNodes, "RBSegmentationMaxNodes")

        RNBSegmentationmaxMembers.Text = "Max Members"
        ' Max Members allows 100 to 10000 and starts at 500.
        RNBSegmentationmaxMembers.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        RNBSegmentationmaxMembers.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        RNBSegmentationmaxMembers.Value = 500
        SetRibbonTabItemName(RNBSegmentationmaxMembers, "RBSegmentationmaxMembers")

        rgSegmentationAnalysis.Items.Add(RMSegmentationAnalysisNodeSize)
        rgSegmentationAnalysis.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        rgSegmentationAnalysis.Items.Add(RNBSegmentationMaxNodes)
        rgSegmentationAnalysis.Items.Add(RNBSegmentationmaxMembers)

        rgSegmentationAnalysis.Name = "RGSegmentationAnalysisSettings"
        rgSegmentationAnalysis.Text = "General"

        ' Both boxes share one handler, so any change to either limit calls UpdateData(False).
        AddHandler RNBSegmentationMaxNodes.ValueChanged, AddressOf OnSegmentationMaxValueChanged
        AddHandler RNBSegmentationmaxMembers.ValueChanged, AddressOf OnSegmentationMaxValueChanged

    End Sub

    Private Sub OnSegmentationMaxValueChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.UpdateData(False)
    End Sub

#Region "Status Bar"

    ''' <summary>
    ''' The bar shows a fixed 50 only when MySetProgressBar is True and the text is non-empty,
    ''' otherwise 0; SetPanelProgress("Loading") gives 50, SetPanelProgress() gives 0.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True)
        sbpText.Text = MyText
        If MySetProgressBar Then
            If sbpText.Text <> "" Then
                sbpProgressBar.Value = 50
            Else
                sbpProgressBar.Value = 0
            End If
        Else
            sbpProgressBar.Value = 0
        End If
        ' Refresh repaints the form at once, so the new status is visible even while the calling
        ' code keeps running on the UI thread.
        Me.Refresh()
    End Sub

#End Region

End Class
