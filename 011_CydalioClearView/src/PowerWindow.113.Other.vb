' Left out (README): written for another window designer (GetWord captions and ribbon tabs, groups and status labels this window's designer does not hold); the plain version of the member is in PowerWindow.Gaps.vb. Moved line for line from PowerWindow.113.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Olap
Imports Cydalio.Win.Controls.Editors

Partial Public Class PowerWindow

    ''' <summary>
    ''' Initialise form ribbon
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon

        ' Refreshes the ribbon for the current document. It finds the active sheet and its
        ' controls, then sets each tab, group and button from which of those controls exist.
        Dim pdoc As IBaseDocument
        Dim graph2D As PivotGraph
        Dim graph3D As PivotGraph3D
        Dim gridTable As PivotTable
        Dim rankTable As RankTrendTable
        Dim activeSheet As CVReportSheet
        Dim intelligenceManager As SmartPanel
        Dim isValid As Boolean
        Dim hasItem As Boolean

        ' During startup, the ribbon is left exactly as it is.
        isValid = mvarIsStartup
        If isValid Then
            Exit Sub
        End If

        'Lookup Active Object
        pdoc = CurrentDocument
        ' Every control local starts as Nothing, so when the document or sheet is missing, each
        ' later check simply sees Nothing.
        activeSheet = Nothing
        intelligenceManager = Nothing
        gridTable = Nothing
        graph2D = Nothing
        graph3D = Nothing
        Dim segControl As SegmentationControl = Nothing
        rankTable = Nothing

        isValid = pdoc IsNot Nothing
        If isValid Then
            ' DirectCast needs the current sheet to be a CVReportSheet or Nothing; any other type
            ' throws.
            activeSheet = DirectCast(pdoc.CurrentSheet, CVReportSheet)
        End If

        isValid = activeSheet IsNot Nothing
        If isValid Then
            intelligenceManager = DirectCast(activeSheet.SmartPanel, SmartPanel)
            ' Only the grid is checked for disposal. The graph, segmentation and rank controls are
            ' cast as they are and are Nothing when the sheet lacks them.
            isValid = activeSheet.PivotTableControl IsNot Nothing AndAlso Not activeSheet.PivotTableControl.IsDisposed
            If isValid Then
                gridTable = DirectCast(activeSheet.PivotTableControl, PivotTable)
            End If
            graph2D = DirectCast(activeSheet.PivotGraphControl, PivotGraph)
            graph3D = DirectCast(activeSheet.PivotGraph3DControl, PivotGraph3D)
            segControl = DirectCast(activeSheet.SegmentationControl, SegmentationControl)
            rankTable = DirectCast(activeSheet.RankTrendControl, RankTrendTable)
        End If

        'Current Object
        RGCurrentObject.Enabled = pdoc IsNot Nothing
        ' Close visibility and save/print enabling all follow whether a document exists.
        btnCloseDocument.Visible = RGCurrentObject.Enabled
        btnSaveDocument.Enabled = RGCurrentObject.Enabled
        btnPrintDocument.Enabled = RGCurrentObject.Enabled

        'Tables
        RTTableTools.Visible = gridTable IsNot Nothing OrElse Me.SQLTable IsNot Nothing OrElse Me.DAXTable IsNot Nothing OrElse Me.DistributionAnalysis IsNot Nothing OrElse CurrentHierarchyTable IsNot Nothing
        ' Called even when gridTable is Nothing, so the pivot table menus can reset themselves.
        InitialisePivotTableMenus(gridTable)

        'Sheet
        RGSheet.Enabled = activeSheet IsNot Nothing
        RGSmartPanel.Enabled = intelligenceManager IsNot Nothing
        ' The sheet tools tab is enabled when either the sheet group or the smart panel group is
        ' enabled.
        RTSheetTools.Enabled = RGSheet.Enabled OrElse RGSmartPanel.Enabled

        'Pivot Table
        RTPivotTable.Visible = gridTable IsNot Nothing AndAlso gridTable.QueryUsageMode = QueryUsageMode.Normal
        ' The pivot tab shows only for a grid in Normal query usage mode, and then the rank trend
        ' option and layout groups are hidden.
        isValid = RTPivotTable.Visible
        If isValid Then
            RGRankTrendOptions.Visible = False
            RGRankTrendLayout.Visible = False
        End If

        'Rank Analysis
        isValid = Not RTPivotTable.Visible
        If isValid Then
            hasItem = rankTable IsNot Nothing
            If hasItem Then
                InitialiseRankTrendMenus(rankTable)
            End If
        End If

        hasItem = RGRankTrendShow IsNot Nothing
        If hasItem Then
            RGRankTrendShow.Visible = rankTable IsNot Nothing
            ' Quadrant menus need the show group visible and a RankQuadrantGraph on the sheet.
            hasItem = RGRankTrendShow.Visible AndAlso activeSheet IsNot Nothing AndAlso activeSheet.RankQuadrantGraph IsNot Nothing
            If hasItem Then
                InitialiseRankQuadrantMenus(activeSheet.RankQuadrantGraph)
            End If

            'Rank Quadrant
            hasItem = RGRankQuadrantGraph IsNot Nothing AndAlso activeSheet IsNot Nothing
            ' This sits inside the RGRankTrendShow check, so the quadrant group is left untouched
            ' when that group is Nothing.
            If hasItem Then
                RGRankQuadrantGraph.Visible = activeSheet.RankQuadrantGraph IsNot Nothing
            End If
        End If

        ' Common menus come first, then the panel menus are disabled, then the document menus are
        ' set.
        InitialiseCommonMenus()
        EnablePanelMenus(False)
        InitialiseDocumentMenus(pdoc)

        'Panel
        RGPanel.Enabled = False
        ' Panel controls are disabled first and enabled only through a smart panel, so without one
        ' they stay off.
        cbPanels.Enabled = False
        cbPanelFilters.Enabled = False
        btnPastePanel.Enabled = False
        btnApplyFilter.Enabled = False
        hasItem = intelligenceManager IsNot Nothing
        If hasItem Then
            RGPanel.Enabled = True
            cbPanels.Enabled = intelligenceManager.Panels.Count > 0
            cbPanelFilters.Enabled = gridTable IsNot Nothing
        End If
        ' These use the combo selections even without a smart panel. Paste also needs
        ' IsCopyPanelPresent to return True.
        btnPastePanel.Enabled = cbPanels.SelectedItem IsNot Nothing AndAlso IsCopyPanelPresent()
        btnApplyFilter.Enabled = cbPanelFilters.SelectedItem IsNot Nothing
        ' The actions group is enabled when paste or apply is enabled.
        RGPanelActions.Enabled = btnPastePanel.Enabled OrElse btnApplyFilter.Enabled

        'Window
        btnWindowList.Enabled = pdoc IsNot Nothing AndAlso MainWindow Is Me

        'Graph 2D
        btnGraphType.Visible = graph2D IsNot Nothing
        btnGraphLegend.Visible = graph2D IsNot Nothing
        btnGraphAxes.Visible = graph2D IsNot Nothing
        btnGraphLabels.Visible = graph2D IsNot Nothing
        hasItem = graph2D IsNot Nothing
        If hasItem Then
            InitialiseGraph2DMenus(graph2D)
            ' The 2D styles explorer is re-initialised only while it is visible.
            hasItem = GraphStylesExplorer.Visible
            If hasItem Then
                'Initialise 2D Styles
                GraphStylesExplorer.InitialiseStyles(graph2D, PivotGraphSelectedStyleEnum.Chart)
            End If
        Else
            ' Without a 2D graph, a visible styles explorer is hidden and the cube objects
            ' explorer is shown in its place.
            hasItem = GraphStylesExplorer.Visible
            If hasItem Then
                GraphStylesExplorer.Visible = False
                ShowExplorer(CubeObjectsExplorer)
            End If
        End If

        'Graph 3D
        hasItem = graph3D IsNot Nothing
        If hasItem Then
            ' The 3D graph follows the same rule with the 3D styles explorer.
            InitialiseGraph3DMenus(graph3D)
            hasItem = Graph3DStylesExplorer.Visible
            If hasItem Then
                'Initialise 3D Styles
                Graph3DStylesExplorer.InitialiseStyles(graph3D, PivotGraphSelectedStyleEnum.Chart)
            End If
        Else
            hasItem = Graph3DStylesExplorer.Visible
            If hasItem Then
                Graph3DStylesExplorer.Visible = False
                ShowExplorer(CubeObjectsExplorer)
            End If
        End If

        ' Graph tools show when either graph exists. The style and layout groups follow each graph
        ' separately.
        RTGraphTools.Visible = graph2D IsNot Nothing OrElse graph3D IsNot Nothing
        RGGraph2DStyles.Visible = graph2D IsNot Nothing
        RGGraph2DLayout.Visible = graph2D IsNot Nothing
        RGGraph3DLayout.Visible = graph3D IsNot Nothing

        'Rank Line
        RTRankTools.Visible = RGRankTrendQuadrant.Visible

        ' Window options need a document and this window being the MainWindow.
        btnWindowOptions.Enabled = RGCurrentObject.Enabled AndAlso MainWindow Is Me

        'Sheet Options
        RGSheetTables.Enabled = False
        ' Sheet options are reset to disabled and unpressed, then set from the active sheet's
        ' capabilities.
        btnRefreshSheet.Enabled = False
        RGSheetSheets.Enabled = False
        btnSheetTables.Enabled = False
        btnSheetPostLayout.Enabled = False
        btnSheetLabels.Enabled = False
        btnSheetModify.Enabled = False
        RGSheetLayout.Enabled = False
        btnShowOptions.Enabled = False
        btnShowOptions.Pressed = False
        hasItem = activeSheet IsNot Nothing
        If hasItem Then
            RGSheetTables.Enabled = True
            ' pdoc is not Nothing here, because activeSheet came from it.
            btnRefreshSheet.Enabled = pdoc.CanRefresh
            RGSheetSheets.Enabled = True
            btnSheetTables.Enabled = activeSheet.HasTables
            btnSheetPostLayout.Enabled = activeSheet.HasPostLayout
            btnSheetLabels.Enabled = activeSheet.HasLabels
            btnSheetModify.Enabled = activeSheet.IsModifiable
            btnShowOptions.Enabled = activeSheet.HasOptions
            ' The pressed state mirrors the document's ShowOptions flag.
            btnShowOptions.Pressed = pdoc.ShowOptions
            RGSheetLayout.Enabled = True
        End If

        ' The ribbon is refreshed only after all states above are set.
        RefreshRibbon()
    End Sub

End Class
