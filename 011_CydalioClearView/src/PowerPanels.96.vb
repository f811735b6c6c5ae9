' Builds a segmentation report of up to three sheets, for the A, B and C segments, and opens it in
' a new tab of the main tab control. The segmentation's summary period generates one MDX query per
' segment from the fields and end date chosen on the segmentation panel. Each non-empty query
' becomes a pivot panel on its own sheet, all run against the panel's selected data source. Sheets
' are added in A, B, C order, and the tab is created only if at least one sheet exists.
Imports C1.C1Excel
Imports C1.C1Report
Imports Cydalio.Solutions
Imports C1.C1Excel.Win
Imports Cydalio.Common.Utils
Imports System.Data.OleDb
Imports Lormetro.Shared
Imports Lormetro.Components
Imports Lormetro.ReportSheet
Imports Cydalio.Connectors
Imports Cydalio.Olap.Data
Imports Cydalio.Common.BusinessObjects
Imports Cydalio.Olap
Imports Cydalio.Win.OLAP
Imports Cydalio.ClearView.Progress
Imports Cydalio.Common.Data
Imports Cydalio.Win.Controls
Imports System.Data.SqlClient
Imports System.Drawing
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Data

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Segmentation"
    'Methods
    Private Sub OnConnectToSheetsABC(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)
        ' Any missing prerequisite (segmentation, summary period, panel, source or its OLAP cube)
        ' ends the method quietly, with no tab opened.
        If MySegmentation Is Nothing Then Exit Sub
        If MySegmentation.GetSummaryPeriod Is Nothing Then Exit Sub
        Dim segmentationPanel As Cydalio.BIAnalysis.Segmentation.SegmentationControl = Me.SegmentationControl
        If segmentationPanel Is Nothing Then Exit Sub
        Dim source As DataSource
        Dim mdx As String
        mdx = String.Empty

        Dim Reports As ReportSheetTypes
        Reports = New ReportSheetTypes

        ' The source must expose a cube, since every pivot pane below is built on
        ' source.ToCubeOlap.
        source = segmentationPanel.GetSelectedSource
        If source Is Nothing Then Exit Sub
        If source.ToCubeOlap Is Nothing Then Exit Sub

        ' All three segment queries receive the same product, sales, customer and unit fields,
        ' date field and analysis end date; only the generating method differs, and mdx is reused
        ' for each result.
        mdx = MySegmentation.GetSummaryPeriod.GetMdxSegement_A_ABC(segmentationPanel.SalesField, _
                                                 segmentationPanel.FieldProduct, _
                                                 segmentationPanel.FieldSalesValue, _
                                                segmentationPanel.FieldCustomer, _
                                               segmentationPanel.FieldSalesUnit, _
                                                 segmentationPanel.GetSelectedCube.GetDateField, _
                                                 segmentationPanel.dtAnalysisEndDate.Value)

        ' An empty query skips only that segment's sheet, so the remaining segments still appear.
        If Not String.IsNullOrEmpty(mdx) Then
            Dim pane As New Cydalio.Olap.Data.PivotData(source.ToCubeOlap, mdx, False)
            ' The pane is given the same source the query runs on, as are the panes for the other
            ' two segments.
            pane.DataSource = source
            Dim ws_ABC_Segment As ReportSheetType
            ' The sheet records the source's runtime type name alongside its title.
            ws_ABC_Segment = New ReportSheetType("A Segment", source.GetType.Name)

            ' Each sheet holds one group with a single pivot panel titled like the sheet.
            Dim group As ReportGroupType = New ReportGroupType("Group 1")
            Dim panel_A As New ReportPanelType(QueryTypeEnum.Pivot, pane, "A Segment", QueryUsageMode.Normal)
            group.ReportPanelTypes.Add(panel_A)
            ws_ABC_Segment.ReportGroupTypes.Add(group)

            Reports.Add(ws_ABC_Segment)
        End If

        mdx = MySegmentation.GetSummaryPeriod.GetMdxSegement_B_ABC(segmentationPanel.SalesField, _
                                                 segmentationPanel.FieldProduct, _
                                                 segmentationPanel.FieldSalesValue, _
                                                segmentationPanel.FieldCustomer, _
                                               segmentationPanel.FieldSalesUnit, _
                                                 segmentationPanel.GetSelectedCube.GetDateField, _
                                                 segmentationPanel.dtAnalysisEndDate.Value)

        If Not String.IsNullOrEmpty(mdx) Then
            Dim paneA As New Cydalio.Olap.Data.PivotData(source.ToCubeOlap, mdx, False)
            paneA.DataSource = source
            Dim ws_A_Segment As ReportSheetType

            ws_A_Segment = New ReportSheetType("B Segment", source.GetType.Name)
            Dim groupb As ReportGroupType = New ReportGroupType("Group 1")
            Dim panel_A1 As New ReportPanelType(QueryTypeEnum.Pivot, paneA, "B Segment", QueryUsageMode.Normal)

            groupb.ReportPanelTypes.Add(panel_A1)
            ws_A_Segment.ReportGroupTypes.Add(groupb)
            Reports.Add(ws_A_Segment)
        End If

        mdx = MySegmentation.GetSummaryPeriod.GetMdxSegement_C_ABC(segmentationPanel.SalesField, _
                                                 segmentationPanel.FieldProduct, _
                                                 segmentationPanel.FieldSalesValue, _
                                                segmentationPanel.FieldCustomer, _
                                               segmentationPanel.FieldSalesUnit, _
                                                 segmentationPanel.GetSelectedCube.GetDateField, _
                                                 segmentationPanel.dtAnalysisEndDate.Value)

        If Not String.IsNullOrEmpty(mdx) Then
            Dim paneB As New Cydalio.Olap.Data.PivotData(source.ToCubeOlap, mdx, False)
            paneB.DataSource = source
            Dim ws_B_Segment As ReportSheetType
            ws_B_Segment = New ReportSheetType("C Segment", source.GetType.Name)
            Dim groupc As ReportGroupType = New ReportGroupType("Group 1")
            Dim panel_A2 As New ReportPanelType(QueryTypeEnum.Pivot, paneB, "C Segment", QueryUsageMode.Normal)
            groupc.ReportPanelTypes.Add(panel_A2)
            ws_B_Segment.ReportGroupTypes.Add(groupc)
            Reports.Add(ws_B_Segment)
        End If

        ' For example, if B's query is empty but A and C are not, Reports holds two sheets, A then
        ' C; if all three are empty, nothing is shown.
        If Reports.Count > 0 Then
            Dim ParentForm As Form = Me
            Dim c1Report As DockMultiReport
            c1Report = New DockMultiReport(ParentForm, Reports)
            c1Report.Text = "Segmentation"
            ' The tab is added and selected before Execute, so the report runs in the visible tab.
            Me.MainTab.TabPages.Add(c1Report)
            Me.MainTab.SelectedTab = c1Report
            ' The document-changed flag is cleared before the queries execute.
            IsDocumentChanged = False
            c1Report.Execute()
        End If
    End Sub
#End Region


End Class
