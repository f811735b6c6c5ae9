Imports C1.C1Excel
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.DBServer.Constants
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports C1.C1Report
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connectors
Imports C1.Win.C1SuperTooltip
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Solutions
Imports Cydalio.Connectors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

    Private RLExceptionTop As C1.Win.C1Ribbon.RibbonLabel
    Private RBExceptionTop10Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionTop25Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionTop10Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionTop25Percent As C1.Win.C1Ribbon.RibbonButton

    Private RLExceptionBottom As C1.Win.C1Ribbon.RibbonLabel
    Private RBExceptionBottom10Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionBottom25Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionBottom10Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionBottom25Percent As C1.Win.C1Ribbon.RibbonButton

    Private RLExceptionAverage As C1.Win.C1Ribbon.RibbonLabel
    Private RBExceptionAverageAbove As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionAverageBelow As C1.Win.C1Ribbon.RibbonButton

    Private RBFormat1 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat2 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat3 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat4 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat5 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat6 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat7 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat8 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat9 As C1.Win.C1Ribbon.RibbonButton

    Private RBFormatMore As C1.Win.C1Ribbon.RibbonButton
    Private RBFormatRemove As C1.Win.C1Ribbon.RibbonButton

    Private RLDatabarsType As C1.Win.C1Ribbon.RibbonLabel
    Private RBDataBarsNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBDataBarsSeries As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBDataBarsSet As C1.Win.C1Ribbon.RibbonToggleButton

    Private RLDatabarsColor As C1.Win.C1Ribbon.RibbonLabel
    Private RCBDataBarsLineColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RCBDataBarsFillColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RBIconSetsNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBIconSetsSeries As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBIconSetsSet As C1.Win.C1Ribbon.RibbonToggleButton

    Private RBIconSetsView As C1.Win.C1Ribbon.RibbonButton

    Private components As System.ComponentModel.IContainer

    Friend WithEvents CPRibbon As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RBAppOptions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBAppExit As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMNew As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBNewSolution As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewReportOlap As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBNewDashboard As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBNewReportMDXEditor As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewAnalysisSegmentation As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewAnalysisRank As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewAnalysisMore As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMOpen As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBOpenSolution As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBOpenPowerPanelObject As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBSaveAs As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RMPrint As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBPrintPrint As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBPrintPreview As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBPageSetup As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBPrintDocument As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMSend As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBSendMailNative As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBSendMailExcel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBSaveAsExcel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMClose As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBCloseActiveDocument As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBCloseAllDocuments As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator30 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RMHelp As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBHelpPowerPanelsOnWeb As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator11 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBHelpAbout As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBConditionalMeasure As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RMFormat As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RSBExceptionsAnalysis As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator28 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RMExceptionsEdit As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMExceptionsRemove As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RSBDatabars As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBPivotStyle As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RCBFontNames As C1.Win.C1Ribbon.RibbonFontComboBox
    Friend WithEvents RCBFontSize As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RBBold As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBItalic As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBUnderline As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RibbonSeparator13 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBBackColor As C1.Win.C1Ribbon.RibbonColorPicker
    Friend WithEvents RBForeColor As C1.Win.C1Ribbon.RibbonColorPicker
    Friend WithEvents RMBorders As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RTBTop As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBMiddle As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBNear As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBCenter As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFar As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents GraphType2DColumn As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents GraphType2DLine As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents GraphType2DPie As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents GraphType2DBar As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphTypeArea As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents GraphType2DScatter As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents GraphType2DOthers As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphAxisTitle As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphLegends As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphDataLabels As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphHeader As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphFooter As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RibbonSeparator47 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RMGraphAxes As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphGridLines As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBGraphReset As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryPrevious As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryNext As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewReportOlap1 As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBNewDashboard1 As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBStartPage As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBStartPageAddReportGroup As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBStartPageNodeSizeSmall As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBStartPageNodeSizeMedium As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBStartPageNodeSizeLarge As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBStartPageOptions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBPivotSwapAxis As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBPivotOptions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBShowEditor As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBPivotGraph2D As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBHistoryFirst As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryLast As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBInsertFunctionsTop As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBInsertFunctionsBottom As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator58 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBInsertFunctionsLeft As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBInsertFunctionsRight As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBRefresh As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBRefreshDocument As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBRefreshSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBRefreshPanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBRename As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBRenamePanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBRenameSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBPaste As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBPastePanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator15 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBCopy As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBCopyPanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBShowComments As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBFind As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBPortrait As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBLandscape As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RMPaperSize As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RSBParameters As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBParameterCreate As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMParameterEdit As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMParameterRemove As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBSolutions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparatorReportingServices As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBReportingServices As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBCubeExplorer As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator56 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBFilterExplorer As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBSnapShot As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator50 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBConnectToCube As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBNewWindow As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBNewWindowActivePanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewWindowActiveSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewWindowActiveReport As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBNewSheet As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBNewSheetSingle As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewSheetDashBoard As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBDeleteSheet As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBDeleteActiveSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBDeleteNonActiveSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBDuplicateSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBWindowNewGroup As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBWindowRemoveGroup As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBWindowNewPanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBWindowRemovePanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBWindowChangeOrientation As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CVSTatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock
    Friend WithEvents DockingTabRight As C1.Win.C1Command.C1DockingTab
    Friend WithEvents RAM As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonLabel7 As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonLabel13 As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLSendDescription As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonListItem1 As C1.Win.C1Ribbon.RibbonListItem
    Friend WithEvents RibbonLabel1 As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RCTAnalysis As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTConditionalAnalysis As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGConditionalSelectedMeasure As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGFormat As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGHighlight As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGDatabars As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTSegmentationAnalysis As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSegmentationSelectedMeasure3 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSegementationBasedOn3 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSegementation3View As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTDistributionAnalysis As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGDistributionSelectedMeasure As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGLowArea As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGHighArea As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGReferencePoint As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCTFilters As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTReportFilters As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGReportFilters As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCTTable As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTStyles As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSelectedField As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGFont As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTFont As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RTFontType As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RTGFontType As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RGBorder As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGAlignment As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTBAlignVertical As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RibbonToggleGroup1 As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBAlignHorizontal As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RibbonToggleGroup2 As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RGTableStyles As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCTChart As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTGraph As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGGraphType As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraphChartArea As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraph2DHeader As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTBGraph2DHeader As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RTBGraph2DFooter As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RGGraphAxes As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraphSettings As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTGraph2DLayouts As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGGraph2D3DEffect As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGFillStyleeAlpha As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsColors As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsEdge As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsShadow As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsLight As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsGradient As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsShape As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGNew As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RLStartPageReportGroup As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLStartPageNodeSize As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLStartPageMore As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RGPivotOptions As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotDataRowAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotDataColumnAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotDataFilterAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSegmentationAnalysisSettings As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSegmentationAnalysisConnectTo As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGHistory As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotInsertFunctions As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RLRefresh As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RGRename As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RLRename As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RGClipboard As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTPageLayout As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGOrientation As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPageMargins As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPaper As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPrintHeader As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPrintFooter As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTParameters As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGParameters As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGParametersList As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGLinkedParameters As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSnapShot As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RLNewWindow As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLSheetType As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLDeleteSheet As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RGCurrentReport As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelServer As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelDatabase As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelCube As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator14 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelInfo As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator26 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RLAverage As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLCount As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLSum As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents RSActivation As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RLSolution As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator12 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator18 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBCopyPanelMembers As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator19 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBPastePanelMembers As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGIconSets As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBIconSets As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RGTextEffect As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTBTextEffectFlat As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBTextEffectInset As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBTextEffectRaised As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RibbonListItem2 As C1.Win.C1Ribbon.RibbonListItem
    Friend WithEvents RibbonSeparator20 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents DockingTabFill As C1.Win.C1Command.C1DockingTab
    Friend WithEvents RTOptions As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RTData As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGPivotOptionsDisplay As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotOptionsShowHide As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotDataGeneral As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonSeparator22 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBChangeDataSource As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGEditor As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotOptionsGraph2D As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonSeparator8 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSeparatorNew As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RGPivotDataView As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonSeparator23 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSCurrentReport1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSCurrentReport5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSCurrentReport2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RGRepository As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBRepositoryConnect As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparatorRepository As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBPowerPanelsRepository As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMPublish As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBPublishPowerPanelsRepository As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RS9 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBSaveAsPowerPanels As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ObjectExplorer As C1.Win.C1Command.C1NavBar
    Friend WithEvents SplitterMain As System.Windows.Forms.Splitter
    Friend WithEvents C1PanelSolutions As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents C1NavBarHorizontalRule1 As C1.Win.C1Command.C1NavBarHorizontalRule
    Friend WithEvents C1PanelReportingServices As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents C1PanelRepository As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents C1NavBarHorizontalRule2 As C1.Win.C1Command.C1NavBarHorizontalRule
    Friend WithEvents C1NavBarHorizontalRule3 As C1.Win.C1Command.C1NavBarHorizontalRule
    Friend WithEvents RCBWindowAllowCascading As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBSaveAsMSReport As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSeparatorMDXBuilder As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBMDXBuilder As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMExceptionsView As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RLPrintDescription As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RBHelpFAQ As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHelpSupport As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator10 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBActivatePowerPanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RLActivation As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RBHelpVideos As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHelpPictures As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBPivotGraph3D As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator24 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBGraphOptions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RTGraph3D As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGGraph3DType As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraph3DSettings As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraph3DProjections As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraph3DAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTSparkline As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSparklinePivotTable As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSparklineType As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSparklineShow As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSparklineColors As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGStartMemberData As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGEndMemberData As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraphGroup As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCTSparkline As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RGSparklineRankTrend As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBGraphSelectedArea As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBGraphDataSeries As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGPivotDataSubcube As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSnapshotCalculations As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSnapshotColors As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSnapshotIconSets As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSnapshotView As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RMExplorers As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RCTSnapshot As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTSnapshot As C1.Win.C1Ribbon.RibbonTab
    Private RSBDistributionSelected As C1.Win.C1Ribbon.RibbonSplitButton
    Private RBDistributionCheckAll As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionUnCheckAll As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionRun As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionExplorer As C1.Win.C1Ribbon.RibbonSplitButton
    Private RBDistributionShowRanges As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionShowRangeData As C1.Win.C1Ribbon.RibbonButton
    Private RTLowAreaSegments As C1.Win.C1Ribbon.RibbonToolBar
    Private RLLowAreaSegments As C1.Win.C1Ribbon.RibbonLabel
    Private RTGLowAreaSegments As C1.Win.C1Ribbon.RibbonToggleGroup
    Private RTBLowAreaSegments_5 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_10 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_15 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_20 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_25 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTLowAreaColor As C1.Win.C1Ribbon.RibbonToolBar
    Private RLLowAreaEndColor As C1.Win.C1Ribbon.RibbonLabel
    Private RCPLowAreaColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RTHighAreaSegments As C1.Win.C1Ribbon.RibbonToolBar
    Private RLHighAreaSegments As C1.Win.C1Ribbon.RibbonLabel
    Private RTGHighAreaSegments As C1.Win.C1Ribbon.RibbonToggleGroup
    Private RTBHighAreaSegments_5 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBHighAreaSegments_10 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBHighAreaSegments_15 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBHighAreaSegments_20 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBHighAreaSegments_25 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTHighAreaColor As C1.Win.C1Ribbon.RibbonToolBar
    Private RLHighAreaEndColor As C1.Win.C1Ribbon.RibbonLabel
    Private RCPHighAreaColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RTBParameter As C1.Win.C1Ribbon.RibbonToolBar
    Private RLParameters As C1.Win.C1Ribbon.RibbonLabel
    Private RMParameters As C1.Win.C1Ribbon.RibbonMenu
    Private RTGParameters As C1.Win.C1Ribbon.RibbonToggleGroup
    Private RBParameters_Mean As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Median As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_0315_Average As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_1685_Average As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_005_Average As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_195Average As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Average_STdDev As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Average_And_StdDev As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Average_3_StdDev As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Average_And_3_StdDev As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_20_Maximum As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_40_Maximum As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_60_Maximum As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_80_Maximum As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBReferenceColor As C1.Win.C1Ribbon.RibbonToolBar
    Private RLReferenceColor As C1.Win.C1Ribbon.RibbonLabel
    Private RCPReferenceColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private mvarFiregraph As Boolean ' fire the event or not
    Friend WithEvents RMGrildLinesX As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RTGRMGrildLinesX As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBGridLinesAxisXNone As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisXMajor As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisXMinor As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisXBoth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisXMore As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMGrildLinesY As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RTGRMGrildLinesY As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBGridLinesAxisYNone As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisYMajor As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisYMinor As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisYBoth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisYMore As C1.Win.C1Ribbon.RibbonButton
    Private RLAxisTitleX As C1.Win.C1Ribbon.RibbonLabel
    Private RLAxisTitleY As C1.Win.C1Ribbon.RibbonLabel
    Private RLAxisX As C1.Win.C1Ribbon.RibbonLabel
    Private RibbonSeparator27 As C1.Win.C1Ribbon.RibbonSeparator
    Private RLAxisY As C1.Win.C1Ribbon.RibbonLabel
    Private RLAxisYLabels As C1.Win.C1Ribbon.RibbonLabel
    Private RLAxisYFormat As C1.Win.C1Ribbon.RibbonLabel
    Private RTGAxisYFormat As C1.Win.C1Ribbon.RibbonToggleGroup
    Private RTBAxisYFormatDefault As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBAxisYFormatThousands As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBAxisYFormatMillions As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBAxisYFormatBillions As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBAxisYFormatOptions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RTBLegendVisible As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendReversed As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RLLegendCompass As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RTBLegendCompassNorth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendCompassSouth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendCompassEast As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendCompassWest As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RibbonLabel18 As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RTBLegendOrientationAuto As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendOrientationVertical As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendOrientationHorizontal As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendOrientationHorizontalVariable As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendOrientationVerticalVariable As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RLLegendMore As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RBLegendStyle As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphBar2D As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2dBarClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dBarStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dBar100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphBar3D As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dBarClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBar100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphBarCylinder As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dBarCylinderClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarCylinderStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarCylinder100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphBarCone As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dBarConeClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarConeStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarCone100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphBarPyramid As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dBarPyramidClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarPyramidStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarPyramid100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RTBChartGroup0 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBChartGroup1 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RLGraph2DColumn As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2dColumnClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dColumnStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dColumn100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph3DColumn As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dColumnClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumn100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnMultiRow As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphColumnCylinder As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dColumnCylinderClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnCylinderStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnCylinder100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnCylinderMultiRow As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphColumnCone As C1.Win.C1Ribbon.RibbonLabel
    Private RLGraphColumnPyramid As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dColumnConeClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnConeStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnCone100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnConeMultiRow As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnPyramidClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnPyramidStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnPyramid100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnPyramidMultiRow As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph2DLine As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2DLineNoStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2DLineStacked As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph2DLineMarkers As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2DLineNoStackedMarker As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2DLineStackedMarker As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph3DLine As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3DLineNoStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3DLineStacked As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph2DPie As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2DPie As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2DPieExploded As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2DPieStacked As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph3DPie As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3DPie As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3DPieExploded As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3DPieStacked As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph2dScatter As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2dScatteredOnlyMarkers As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph2dArea As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2dAreaClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dAreaStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dArea100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph3dArea As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dAreaClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dAreaStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dArea100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RTBGraphDataLabelsNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsAuto As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsEast As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsNorth As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsNorthEast As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsNorthWest As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsOrthogonal As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsRadial As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsSouth As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsSouthEast As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsSouthWest As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsWest As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RLHeaderCompass As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLHeaderMore As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLFooterCompass As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLFooterMore As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RTBHeaderVisible As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBHeaderCompassNorth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBHeaderCompassSouth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBHeaderCompassEast As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBHeaderCompassWest As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBHeaderStyle As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RTBFooterVisible As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFooterCompassNorth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFooterCompassSouth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFooterCompassEast As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFooterCompassWest As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBFooterStyle As C1.Win.C1Ribbon.RibbonButton
    Private RMContour As C1.Win.C1Ribbon.RibbonMenu
    Private RLGraph3DContourOptions As C1.Win.C1Ribbon.RibbonLabel
    Private RLGraph3DContourMethod As C1.Win.C1Ribbon.RibbonLabel
    Private RMElevation As C1.Win.C1Ribbon.RibbonMenu
    Private RLGraph3DElevationOptions As C1.Win.C1Ribbon.RibbonLabel
    Private RLGraph3DElevationColors As C1.Win.C1Ribbon.RibbonLabel
    Private RMSurface As C1.Win.C1Ribbon.RibbonMenu
    Private RLGraph3DSurface As C1.Win.C1Ribbon.RibbonLabel
    Private RMGraph3DCeiling As C1.Win.C1Ribbon.RibbonMenu
    Private RMGraph3DFloor As C1.Win.C1Ribbon.RibbonMenu
    Private RMGraph3DView As C1.Win.C1Ribbon.RibbonMenu
    Private RMGraph3DAxisX As C1.Win.C1Ribbon.RibbonMenu
    Private RMGraph3DAxisY As C1.Win.C1Ribbon.RibbonMenu
    Private RMGraph3DAxisZ As C1.Win.C1Ribbon.RibbonMenu
    Private RBGraph3DAxisXRotated As C1.Win.C1Ribbon.RibbonToggleButton

#Region "LANGUAGE"

    Private mvarLanguage As Cydalio.Common.Constants.LanguageEnum
    Friend mvarCulture As System.Globalization.CultureInfo

#End Region

    Private mvarCVPageSettings As CVPageSettings
    Private mvarIsLayoutDefined As Boolean
    Friend WithEvents RNBMarginsTop As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents RNBMarginsLeft As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents RNBMarginsRight As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents RNBMarginsBottom As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents RTBHeaderFontAlignment As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RFCHeaderFont As C1.Win.C1Ribbon.RibbonFontComboBox
    Friend WithEvents RFCHeaderFontSize As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RTGHeaderAlignment As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBPrintHeaderNear As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBPrintHeaderCenter As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBPrintHeaderFar As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RCPHeaderColor As C1.Win.C1Ribbon.RibbonColorPicker
    Friend WithEvents RTBHeaderFontText As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RTBPrintHeader As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RTGFontType1 As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBPrintHeaderBold As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBPrintHeaderItalic As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBPrintHeaderUnderline As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFooterFontAlignment As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RFCFooterFont As C1.Win.C1Ribbon.RibbonFontComboBox
    Friend WithEvents RFCFooterFontSize As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RTGHeaderAlignment1 As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBPrintFooterNear As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBPrintFooterCenter As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBPrintFooterFar As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RCPFooterColor As C1.Win.C1Ribbon.RibbonColorPicker
    Friend WithEvents RTBFooterFontText As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RTBPrintFooter As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RTGFontType11 As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBPrintFooterBold As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBPrintFooterItalic As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBPrintFooterUnderline As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTGReportType As C1.Win.C1Ribbon.RibbonToggleGroup

    Private RLStaticFunctionsTop As C1.Win.C1Ribbon.RibbonLabel
    Private RLStaticFunctionsBottom As C1.Win.C1Ribbon.RibbonLabel
    Private RLStaticFunctionsLeft As C1.Win.C1Ribbon.RibbonLabel
    Private RLStaticFunctionsRight As C1.Win.C1Ribbon.RibbonLabel
    Private RLDynamicFunctionsTop As C1.Win.C1Ribbon.RibbonLabel
    Private RLDynamicFunctionsBottom As C1.Win.C1Ribbon.RibbonLabel
    Private RLDynamicFunctionsLeft As C1.Win.C1Ribbon.RibbonLabel
    Private RLDynamicFunctionsRight As C1.Win.C1Ribbon.RibbonLabel
    Private RTBStaticFunctionsSumsTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsAverageTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSeriesTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSetTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMaxTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMinTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsOccurencesTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsDifferenceTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSTDDevTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsRankTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSparklinesTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsSumsTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSumsBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsAverageBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSeriesBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSetBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMaxBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMinBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsOccurencesBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsDifferenceBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSTDDevBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsRankBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSparklinesBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsSumsBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSumsLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsAverageLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSeriesLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSetLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMaxLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMinLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsOccurencesLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsDifferenceLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSTDDevLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsRankLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSparklinesLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsSumsLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSumsRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsAverageRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSeriesRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSetRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMaxRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMinRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsOccurencesRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsDifferenceRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSTDDevRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsRankRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSparklinesRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsSumsRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageRight As C1.Win.C1Ribbon.RibbonToggleButton

    Private RGRankTrendShow As C1.Win.C1Ribbon.RibbonGroup
    Private RGRankTrendSparkline As C1.Win.C1Ribbon.RibbonGroup
    Private RGRankQuadrantGraph As C1.Win.C1Ribbon.RibbonGroup
    Private RTBShowRankTrendStatistics As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBShowRankTrendRankBehaviour As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBShowRankTrendRankTrend As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBShowRankTrendDataBehaviour As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBShowRankTrendDataTrend As C1.Win.C1Ribbon.RibbonCheckBox
    Private RCBQuadrantColors As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBQuadrantColors As C1.Win.C1Ribbon.RibbonToolBar
    Private RCBQuadrantColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RCBQuadrantColor2 As C1.Win.C1Ribbon.RibbonColorPicker
    Private RSBSegSelectedMeasure As C1.Win.C1Ribbon.RibbonSplitButton
    Private RTBSegTypeSimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegTypeContribution As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegTypeMembers As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBSegViewSimulationSource As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewDefault As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewContribution As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewMembers As C1.Win.C1Ribbon.RibbonButton
    Private RTSegViewSelected As C1.Win.C1Ribbon.RibbonToolBar
    Private RLSegViewSegments As C1.Win.C1Ribbon.RibbonLabel
    Private RTBSegViewSelectedA As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedB As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedC As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedD As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedE As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedF As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedG As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedH As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedI As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedJ As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegAnalysisNodeSizeSmall As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegAnalysisNodeSizeMedium As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegAnalysisNodeSizeLarge As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBSegAnalysisMaxNodes As C1.Win.C1Ribbon.RibbonNumericBox
    Private RBSegAnalysisMaxMembers As C1.Win.C1Ribbon.RibbonNumericBox
    Private RBSegAnalysisInDashboardDefault As C1.Win.C1Ribbon.RibbonButton
    Private RBSegAnalysisInDashboardMembers As C1.Win.C1Ribbon.RibbonButton
    Private RBSegAnalysisInDashboardContribution As C1.Win.C1Ribbon.RibbonButton
    Private RCBSimpleCalculations As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBMenus As C1.Win.C1Ribbon.RibbonToolBar
    Private RCBSimpleColors As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBSimpleColors As C1.Win.C1Ribbon.RibbonToolBar
    Private RCBSimpleForeColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RCBSimpleBackColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RTBNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBIcons As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSimpleView As C1.Win.C1Ribbon.RibbonToolBar
    Private RCBSimpleView As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBSimpleMeasures As C1.Win.C1Ribbon.RibbonToolBar
    Private RCBSimpleMeasures As C1.Win.C1Ribbon.RibbonComboBox
    Private RBSimpleDisplay As C1.Win.C1Ribbon.RibbonButton
    Private RCBSimpleIcons As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBSimpleIcons As C1.Win.C1Ribbon.RibbonToolBar
    Private RTBIconDown As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBIconFlat As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBIconUp As C1.Win.C1Ribbon.RibbonToggleButton
    Private mvarSnapshotChanged As Boolean
    Private RTBSparklineLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RCBSparklineSeries As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBSparklineRankBehaviour As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineRankTrend As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineDataBehaviour As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineDataTrend As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeLine As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeColumn As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeWinloss As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeArea As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeScatter As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeTrendLine As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeTrendColumn As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineShowHigh As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowLow As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowNegative As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowFirst As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowLast As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowMarkers As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowAxis As C1.Win.C1Ribbon.RibbonCheckBox
    Private RCBSparklineColors As C1.Win.C1Ribbon.RibbonComboBox
    Private RCBSparklineColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RGGalleryTableStyle As C1.Win.C1Ribbon.RibbonGallery
    Private RGT_TableStyle1 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle2 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle3 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle4 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle5 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle6 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle7 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle8 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle9 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle10 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RBTableStyleSave As C1.Win.C1Ribbon.RibbonButton
    Private RBTableStyleLoad As C1.Win.C1Ribbon.RibbonButton
    Private mvarStyleFieldChanged As Boolean
    Private RLSelectedStyleTable As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleData As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleTotal As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleOptions As C1.Win.C1Ribbon.RibbonLabel
    Private RBStlyeAxisRow As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisColumn As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleDataCell As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisRowTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisColumnTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleDataCellRowTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleDataCellColumnTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleMore As C1.Win.C1Ribbon.RibbonButton
    Private RLSelectedStyleRank As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleRankData As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleRankGraph As C1.Win.C1Ribbon.RibbonLabel
    Private RBStlyeRankAbsolute As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankRelative As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankMin As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankMax As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankOut As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankDataTrend As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankDataActual As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankRankGraph As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankDataGraph As C1.Win.C1Ribbon.RibbonButton

    Private RLBorderColor As C1.Win.C1Ribbon.RibbonLabel
    Private RCBBorderColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RLBorderStyle As C1.Win.C1Ribbon.RibbonLabel
    Private RBBorderNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderDotted As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderDouble As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderFillet As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderFlat As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderGroove As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderInset As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderRaised As C1.Win.C1Ribbon.RibbonToggleButton
    Private lblBorderDirection As C1.Win.C1Ribbon.RibbonLabel
    Private RBBorderDirectionBoth As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderDirectionHorizontal As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderDirectionVertical As C1.Win.C1Ribbon.RibbonToggleButton

#Region " Main Form Declarations - Properties "

    Private mvarIsApplicationClosing As Boolean
    Private IsDocumentChanged As Boolean
    Private mvarFirstPass As Boolean
    Private mvarPivotGraphSettings As Cydalio.Common.Graph.PivotGraphSettings
    Private mvarIsStartup As Boolean
    Private mvarCmdArgs() As String

    Private LastRibbonTab As C1.Win.C1Ribbon.RibbonTab

    Private mvarKeyData As Lormetro.Core.KeyActivationData
    Friend WithEvents SolutionsSource As SolutionSource
    Friend WithEvents ReportServersSource As RSSource
    Friend WithEvents RepositoriesSource As RepositorySource
    Private Const CaptionSolutions As String = "Solutions"
    Private Const CaptionReportServers As String = "Report Servers"
    Private Const CaptionRepositories As String = "Repositories"
    Private mvarFormatString As String
    Private mvarPivotQueryFunctionClient As Cydalio.Connectors.Olap.PivotQueryFunctionClient
    Private mvarDAXFunctionsClient As Cydalio.Connectors.Olap.DAXFunctionsClient
    Private mvarToolTips As Boolean
    Private mvarLicense As Cydalio.Common.Constants.LicenseEnum
    Private mvarRecentDocumentList As RecentDocumentList

#End Region

End Class
