' Brings the ribbon's tabs, groups and buttons into line with whatever is active: the current
' document, its sheet, the selected panel and any pivot table, rank-trend table, 2D or 3D graph or
' segmentation view on that sheet. It first resolves those objects from the current document,
' leaving each as Nothing when absent. It then sets visibility and enabled state from them,
' handing detailed menu setup to the Initialise…Menus helpers. Several values are derived from
' earlier ones (TabDocument, ButtonPivot, GroupSheet and GroupPanel), so the order of assignments
' matters.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        Dim ReportSheet As CVReportSheet
        Dim BookDoc As IBaseDocument
        Dim CurrentGraph As PivotGraph
        Dim CurrentGraph3D As PivotGraph3D
        Dim CurrentTable As PivotTable
        Dim CurrentRankTable As RankTrendTable
        Dim CurrentItem As SmartPanel
        Dim CurrentSegmentation As Cydalio.BIAnalysis.Segmentation.SegmentationControl

        ' During startup the method returns at once and leaves the ribbon in whatever state it
        ' already has.
        If mvarIsStartup Then Return

        ' CType converts Nothing to Nothing, but a current document that is not an IBaseDocument
        ' raises InvalidCastException here; the same applies to the sheet cast below.
        BookDoc = CType(Me.CurrentDocument, IBaseDocument)
        ReportSheet = Nothing
        CurrentItem = Nothing
        CurrentTable = Nothing
        CurrentGraph = Nothing
        CurrentGraph3D = Nothing
        CurrentSegmentation = Nothing
        CurrentRankTable = Nothing

        If Not BookDoc Is Nothing Then
            ReportSheet = CType(BookDoc.CurrentSheet, CVReportSheet)
        End If

        If Not ReportSheet Is Nothing Then
            CurrentItem = CType(ReportSheet.CurrentPanel, SmartPanel)

            ' A table that has been disposed is treated as absent, so every check further down
            ' sees Nothing instead of a dead control.
            If Not ReportSheet.CurrentTable Is Nothing AndAlso Not ReportSheet.CurrentTable.IsDisposed Then
                CurrentTable = CType(ReportSheet.CurrentTable, PivotTable)
            End If

            CurrentGraph = CType(ReportSheet.CurrentGraph, PivotGraph)
            CurrentGraph3D = CType(ReportSheet.CurrentGraph3D, PivotGraph3D)
            CurrentSegmentation = CType(ReportSheet.CurrentSegmentation, Cydalio.BIAnalysis.Segmentation.SegmentationControl)
            CurrentRankTable = CType(ReportSheet.CurrentRankTrendTable, RankTrendTable)
        End If


        'Initialise the Ribbon Bar

        TabDocument.Visible = Not BookDoc Is Nothing
        ' Most tabs copy TabDocument, so they all show or hide together with the presence of a
        ' document.
        TabFormat.Visible = TabDocument.Visible
        TabData.Visible = TabDocument.Visible
        TabAnalysis.Visible = TabDocument.Visible
        TabView.Visible = TabDocument.Visible
        TabTools.Visible = TabDocument.Visible
        ' Unlike its neighbours, the Enterprise tab depends only on the license and ignores
        ' whether a document is open.
        TabEnterprise.Visible = (License = Cydalio.Common.Constants.LicenseEnum.Enterprise)
        TabExport.Visible = TabDocument.Visible
        TabReporting.Visible = TabDocument.Visible
        TabDesign.Visible = Not BookDoc Is Nothing
        TabCalculations.Visible = TabDocument.Visible
        TabFilters.Visible = TabDocument.Visible
        TabCharts.Visible = TabDocument.Visible

        ' Table tools stay available when any one of several table-like views exists, not only a
        ' pivot table.
        ButtonTableTools.Enabled = Not CurrentTable Is Nothing OrElse Not Me.DAXTable Is Nothing OrElse Not Me.SQLTable Is Nothing OrElse Not Me.DistributionAnalysis Is Nothing OrElse Not Me.SegmentationControl Is Nothing

        InitialisePivotTableMenus(CurrentTable)

        GroupSheet.Visible = Not ReportSheet Is Nothing
        GroupPanel.Visible = Not CurrentItem Is Nothing
        ' TabSheetPanel reads the two group flags set just above, so these lines must run in this
        ' order.
        TabSheetPanel.Visible = GroupSheet.Visible OrElse GroupPanel.Visible

        ButtonPivot.Enabled = Not CurrentTable Is Nothing AndAlso CurrentTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.Standard

        ' With a standard-mode pivot table active, the rank-trend settings and Top N groups are
        ' hidden. Rank-trend menus are initialised only when the pivot button is disabled and a
        ' rank table exists.
        If ButtonPivot.Enabled Then
            RGRankTrendSettings.Visible = False
            RGRankTrendTopN.Visible = False
        End If

        If Not ButtonPivot.Enabled Then
            If Not CurrentRankTable Is Nothing Then
                InitialiseRankTrendMenus(CurrentRankTable)
            End If
        End If

        ' The sparkline and show groups follow the presence of a rank table; everything in this
        ' block is skipped when the sparkline group is Nothing.
        If Not RGRankTrendSparkline Is Nothing Then
            RGRankTrendSparkline.Visible = Not CurrentRankTable Is Nothing
            RGRankTrendShow.Visible = Not CurrentRankTable Is Nothing

            If RGRankTrendSparkline.Visible AndAlso Not ReportSheet Is Nothing AndAlso Not ReportSheet.CurrentQuadrantGraph Is Nothing Then
                InitialiseQuadrantGraphMenus(ReportSheet.CurrentQuadrantGraph)
            End If

            ' When there is no report sheet, the quadrant graph group keeps its previous
            ' visibility.
            If Not RGRankQuadrantGraph Is Nothing AndAlso Not ReportSheet Is Nothing Then
                RGRankQuadrantGraph.Visible = Not ReportSheet.CurrentQuadrantGraph Is Nothing
            End If
        End If

        UpdateWorksheetMenus()
        SetDocumentMenus(False)

        If Not BookDoc Is Nothing AndAlso BookDoc.Sheets.Count > 0 Then
            InitialiseSheetMenus()
        End If

        InitialiseDocumentMenus(BookDoc)

        ' Each panel flag is reset to False first, so a panel selected earlier cannot leave its
        ' tabs showing.
        TabPanelDesign.Visible = False
        GroupPanelItems.Visible = False
        GroupPanelTable.Visible = False
        TabPanelItems.Visible = False
        TabPanelTable.Visible = False

        If Not CurrentItem Is Nothing Then
            TabPanelDesign.Visible = True
            GroupPanelItems.Visible = (CurrentItem.Items.Count > 0)
            GroupPanelTable.Visible = Not CurrentTable Is Nothing
        End If

        ' The panel tabs depend on the groups' Tag and the Has… properties, not on the group
        ' visibility set just above.
        TabPanelItems.Visible = Not GroupPanelItems.Tag Is Nothing AndAlso HasPanelItems
        TabPanelTable.Visible = Not GroupPanelTable.Tag Is Nothing AndAlso HasPanelTable
        TabPanel.Visible = TabPanelItems.Visible OrElse TabPanelTable.Visible

        TabWorksheet.Visible = Not BookDoc Is Nothing

        ButtonChartType.Enabled = Not CurrentGraph Is Nothing
        ButtonChartSeries.Enabled = Not CurrentGraph Is Nothing
        ButtonChartAxes.Enabled = Not CurrentGraph Is Nothing
        ButtonChartLegend.Enabled = Not CurrentGraph Is Nothing

        If Not CurrentGraph Is Nothing Then
            InitialiseGraph2DMenus(CurrentGraph)

            ' When a 2D graph is active and its styles explorer is open, the explorer is reloaded
            ' for that graph. With no graph, an open explorer is closed and the default explorer
            ' is activated instead. The 3D block below works the same way.
            If Graph2DStylesExplorer.Visible Then
                CType(Graph2DStylesExplorer, GraphStylesExplorer).InitialiseStyles(CurrentGraph, PivotGraphSelectedStyleEnum.Chart)
            End If
        Else
            If Graph2DStylesExplorer.Visible Then
                Graph2DStylesExplorer.Visible = False
                ActivateExplorer(DefaultExplorer)
            End If
        End If

        If Not CurrentGraph3D Is Nothing Then
            InitialiseGraph3DMenus(CurrentGraph3D)

            If Graph3DStylesExplorer.Visible Then
                CType(Graph3DStylesExplorer, Graph3DStylesExplorer).InitialiseStyles(CurrentGraph3D, PivotGraphSelectedStyleEnum.Chart)
            End If
        Else
            If Graph3DStylesExplorer.Visible Then
                Graph3DStylesExplorer.Visible = False
                ActivateExplorer(DefaultExplorer)
            End If
        End If

        ButtonGraphProperties.Enabled = Not CurrentGraph Is Nothing OrElse Not CurrentGraph3D Is Nothing
        ButtonGraphCopy.Enabled = Not CurrentGraph Is Nothing
        ButtonGraphPrint.Enabled = Not CurrentGraph Is Nothing
        ButtonGraph3DProperties.Enabled = Not CurrentGraph3D Is Nothing
        ' ButtonRankTrend mirrors RGRankTrendGraph, whose visibility this method never sets.
        ButtonRankTrend.Enabled = RGRankTrendGraph.Visible

        TabLayout.Visible = TabDocument.Visible

        ' All sheet buttons are hidden and auto-refresh is unpressed first, then switched back on
        ' only for the capabilities the current sheet reports.
        ButtonSheetProperties.Visible = False
        ButtonSheetProtect.Visible = False
        ButtonSheetRename.Visible = False
        ButtonShowGridLines.Visible = False
        ButtonShowHeaders.Visible = False
        ButtonShowFormulaBar.Visible = False
        ButtonShowRuler.Visible = False
        ButtonSheetRefresh.Visible = False
        ToggleAutoRefresh.Visible = False
        ToggleAutoRefresh.Pressed = False

        If Not ReportSheet Is Nothing Then
            ButtonSheetProperties.Visible = True
            ' BookDoc is never Nothing here, because ReportSheet can only be assigned from
            ' BookDoc.
            ButtonSheetProtect.Visible = BookDoc.AllowProtect
            ButtonSheetRename.Visible = True
            ButtonShowGridLines.Visible = ReportSheet.HasGridLines
            ButtonShowHeaders.Visible = ReportSheet.HasHeaders
            ButtonShowFormulaBar.Visible = ReportSheet.HasFormulaBar
            ButtonShowRuler.Visible = ReportSheet.HasRuler
            ToggleAutoRefresh.Visible = ReportSheet.SupportsAutoRefresh
            ToggleAutoRefresh.Pressed = BookDoc.AutoRefresh
            ButtonSheetRefresh.Visible = True
        End If

        InitialiseSolutionMenus()
        InitialiseReportingMenus()

        ' Open Recent is usable only when the recent-reports list has at least one entry.
        ButtonOpenRecent.Enabled = (RecentReports.Items.Count > 0)

        ' These tabs are combined with their own current visibility, so this line can hide them
        ' but never show a tab that was hidden.
        TabForecast.Visible = TabForecast.Visible AndAlso License >= 3
        TabMachineLearning.Visible = TabMachineLearning.Visible AndAlso License >= 3

    End Sub

End Class
