Partial Class PowerPanels

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CPRibbon = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RBAppOptions = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBAppExit = New C1.Win.C1Ribbon.RibbonButton()
        Me.RMNew = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBNewSolution = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewReportOlap = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBNewDashboard = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBNewReportMDXEditor = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewAnalysisSegmentation = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewAnalysisRank = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewAnalysisMore = New C1.Win.C1Ribbon.RibbonButton()
        Me.RMOpen = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBOpenSolution = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBOpenPowerPanelObject = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBSaveAs = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RMPrint = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBPrintPrint = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBPrintPreview = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBPageSetup = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBPrintDocument = New C1.Win.C1Ribbon.RibbonButton()
        Me.RMSend = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBSendMailNative = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBSendMailExcel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBSaveAsExcel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RMClose = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBCloseActiveDocument = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBCloseAllDocuments = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator30 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RMHelp = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBHelpPowerPanelsOnWeb = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator11 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBHelpAbout = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBConditionalMeasure = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RMFormat = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RSBExceptionsAnalysis = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator28 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RMExceptionsEdit = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMExceptionsRemove = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RSBDatabars = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBPivotStyle = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RCBFontNames = New C1.Win.C1Ribbon.RibbonFontComboBox()
        Me.RCBFontSize = New C1.Win.C1Ribbon.RibbonComboBox()
        Me.RBBold = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBItalic = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBUnderline = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RibbonSeparator13 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBBackColor = New C1.Win.C1Ribbon.RibbonColorPicker()
        Me.RBForeColor = New C1.Win.C1Ribbon.RibbonColorPicker()
        Me.RMBorders = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RTBTop = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBMiddle = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBBottom = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBNear = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBCenter = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBFar = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.GraphType2DColumn = New C1.Win.C1Ribbon.RibbonMenu()
        Me.GraphType2DLine = New C1.Win.C1Ribbon.RibbonMenu()
        Me.GraphType2DPie = New C1.Win.C1Ribbon.RibbonMenu()
        Me.GraphType2DBar = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphTypeArea = New C1.Win.C1Ribbon.RibbonMenu()
        Me.GraphType2DScatter = New C1.Win.C1Ribbon.RibbonMenu()
        Me.GraphType2DOthers = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphAxisTitle = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphLegends = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphDataLabels = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphHeader = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphFooter = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RibbonSeparator47 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RMGraphAxes = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphGridLines = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBGraphReset = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryPrevious = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryNext = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewReportOlap1 = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBNewDashboard1 = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBStartPage = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBStartPageAddReportGroup = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBStartPageNodeSizeSmall = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBStartPageNodeSizeMedium = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBStartPageNodeSizeLarge = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBStartPageOptions = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBPivotSwapAxis = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBPivotOptions = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBShowEditor = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBPivotGraph2D = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBHistoryFirst = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryLast = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBInsertFunctionsTop = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBInsertFunctionsBottom = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator58 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBInsertFunctionsLeft = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBInsertFunctionsRight = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBRefresh = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBRefreshDocument = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBRefreshSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBRefreshPanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBRename = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBRenamePanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBRenameSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBPaste = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBPastePanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator15 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBCopy = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBCopyPanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBShowComments = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBFind = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBPortrait = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBLandscape = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RMPaperSize = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RSBParameters = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBParameterCreate = New C1.Win.C1Ribbon.RibbonButton()
        Me.RMParameterEdit = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMParameterRemove = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBSolutions = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparatorReportingServices = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBReportingServices = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBCubeExplorer = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator56 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBFilterExplorer = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBSnapShot = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator50 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBConnectToCube = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBNewWindow = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBNewWindowActivePanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewWindowActiveSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewWindowActiveReport = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBNewSheet = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBNewSheetSingle = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewSheetDashBoard = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBDeleteSheet = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBDeleteActiveSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBDeleteNonActiveSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBDuplicateSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBWindowNewGroup = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBWindowRemoveGroup = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBWindowNewPanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBWindowRemovePanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBWindowChangeOrientation = New C1.Win.C1Ribbon.RibbonButton()
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock()
        Me.DockingTabRight = New C1.Win.C1Command.C1DockingTab()
        Me.RAM = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonLabel7 = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonLabel13 = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLSendDescription = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonListItem1 = New C1.Win.C1Ribbon.RibbonListItem()
        Me.RibbonLabel1 = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RCTAnalysis = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTConditionalAnalysis = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGConditionalSelectedMeasure = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGFormat = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGHighlight = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGDatabars = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTSegmentationAnalysis = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSegmentationSelectedMeasure3 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSegementationBasedOn3 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSegementation3View = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTDistributionAnalysis = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGDistributionSelectedMeasure = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGLowArea = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGHighArea = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGReferencePoint = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCTFilters = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTReportFilters = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGReportFilters = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCTTable = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTStyles = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSelectedField = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGFont = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTFont = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RTFontType = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RTGFontType = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RGBorder = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGAlignment = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTBAlignVertical = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RibbonToggleGroup1 = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RTBAlignHorizontal = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RibbonToggleGroup2 = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RGTableStyles = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCTChart = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTGraph = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGraphType = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphChartArea = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraph2DHeader = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTBGraph2DHeader = New C1.Win.C1Ribbon.RibbonTextBox()
        Me.RTBGraph2DFooter = New C1.Win.C1Ribbon.RibbonTextBox()
        Me.RGGraphAxes = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphSettings = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTGraph2DLayouts = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGraph2D3DEffect = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGFillStyleeAlpha = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsColors = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsEdge = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsShadow = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsLight = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsGradient = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsShape = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGNew = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RLStartPageReportGroup = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLStartPageNodeSize = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLStartPageMore = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RGPivotOptions = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotDataRowAxis = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotDataColumnAxis = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotDataFilterAxis = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSegmentationAnalysisSettings = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSegmentationAnalysisConnectTo = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGHistory = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotInsertFunctions = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RLRefresh = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RGRename = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RLRename = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RGClipboard = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTPageLayout = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGOrientation = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPageMargins = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPaper = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPrintHeader = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPrintFooter = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTParameters = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGParameters = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGParametersList = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGLinkedParameters = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSnapShot = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RLNewWindow = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLSheetType = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLDeleteSheet = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RGCurrentReport = New C1.Win.C1Ribbon.RibbonGroup()
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelServer = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelCube = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator14 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelInfo = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator26 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RLAverage = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLCount = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLSum = New C1.Win.C1Ribbon.RibbonLabel()
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.RSActivation = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RLSolution = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator12 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RibbonSeparator18 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBCopyPanelMembers = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator19 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBPastePanelMembers = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGIconSets = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBIconSets = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RGTextEffect = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTBTextEffectFlat = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBTextEffectInset = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBTextEffectRaised = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RibbonListItem2 = New C1.Win.C1Ribbon.RibbonListItem()
        Me.RibbonSeparator20 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.DockingTabFill = New C1.Win.C1Command.C1DockingTab()
        Me.RTOptions = New C1.Win.C1Ribbon.RibbonTab()
        Me.RTData = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGPivotOptionsDisplay = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotOptionsShowHide = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotDataGeneral = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonSeparator22 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBChangeDataSource = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGEditor = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotOptionsGraph2D = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonSeparator8 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSeparatorNew = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RGPivotDataView = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonSeparator23 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSCurrentReport1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSCurrentReport5 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSCurrentReport2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RGRepository = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBRepositoryConnect = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparatorRepository = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBPowerPanelsRepository = New C1.Win.C1Ribbon.RibbonButton()
        Me.RMPublish = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBPublishPowerPanelsRepository = New C1.Win.C1Ribbon.RibbonButton()
        Me.RS9 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBSaveAsPowerPanels = New C1.Win.C1Ribbon.RibbonButton()
        Me.SplitterMain = New System.Windows.Forms.Splitter()
        Me.C1PanelSolutions = New C1.Win.C1Command.C1NavBarPanel()
        Me.C1NavBarHorizontalRule1 = New C1.Win.C1Command.C1NavBarHorizontalRule()
        Me.C1PanelReportingServices = New C1.Win.C1Command.C1NavBarPanel()
        Me.C1PanelRepository = New C1.Win.C1Command.C1NavBarPanel()
        Me.C1NavBarHorizontalRule2 = New C1.Win.C1Command.C1NavBarHorizontalRule()
        Me.C1NavBarHorizontalRule3 = New C1.Win.C1Command.C1NavBarHorizontalRule()
        Me.ObjectExplorer = New C1.Win.C1Command.C1NavBar()
        Me.RCBWindowAllowCascading = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBSaveAsMSReport = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSeparatorMDXBuilder = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBMDXBuilder = New C1.Win.C1Ribbon.RibbonButton()
        Me.RMExceptionsView = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RLPrintDescription = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBHelpFAQ = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHelpSupport = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator10 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBActivatePowerPanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RLActivation = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBHelpVideos = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHelpPictures = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBPivotGraph3D = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBGraphOptions = New C1.Win.C1Ribbon.RibbonButton()
        Me.RTGraph3D = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGraph3DType = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraph3DSettings = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraph3DProjections = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraph3DAxis = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTSparkline = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSparklinePivotTable = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSparklineType = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSparklineShow = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSparklineColors = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGStartMemberData = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGEndMemberData = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphGroup = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCTSparkline = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RGSparklineRankTrend = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBGraphSelectedArea = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBGraphDataSeries = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGPivotDataSubcube = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSnapshotCalculations = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSnapshotColors = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSnapshotIconSets = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSnapshotView = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RMExplorers = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RCTSnapshot = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTSnapshot = New C1.Win.C1Ribbon.RibbonTab()
        Me.RTBParameter = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RLParameters = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RMParameters = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RTGParameters = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RBParameters_Mean = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_Median = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_0315_Average = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_1685_Average = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_005_Average = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_195Average = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_Average_STdDev = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_Average_And_StdDev = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_Average_3_StdDev = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_Average_And_3_StdDev = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_20_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_40_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_60_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBParameters_80_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBReferenceColor = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RLReferenceColor = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RCPReferenceColor = New C1.Win.C1Ribbon.RibbonColorPicker()
        Me.RLHeaderCompass = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLHeaderMore = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLFooterCompass = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLFooterMore = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBHeaderStyle = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBFooterStyle = New C1.Win.C1Ribbon.RibbonButton()
        Me.RTBHeaderVisible = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBHeaderCompassNorth = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBHeaderCompassSouth = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBHeaderCompassEast = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBHeaderCompassWest = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBFooterVisible = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBFooterCompassNorth = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBFooterCompassSouth = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBFooterCompassEast = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBFooterCompassWest = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBGraph3DAxisXRotated = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RNBVisualEffectsStauration = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsHueshift = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsAngle = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsRounding = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsWidth = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsOffset = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RCBVisualEffectsSoft = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.RNBVisualEffectsTransparency = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsFocus = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsIntensity = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsScale = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsShift = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBVisualEffectsSize = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RTBVisualEffectsGradientSimple = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBVisualEffectsGradientTriangle = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBVisualEffectsGradientSigmeBell = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBVisualEffectsShapeRectangle = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBVisualEffectsShapeEllipse = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RNBGraph2DDepth = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBGraph2DElevation = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBGraph2DRotation = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RNBGraph2DAlpha = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RCBVisualEffectsEnable = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.RNBVisualEffectsBrightness = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RTBVisualEffectsShapeEdge = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBGraph3DTypeBar = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBGraph3DTypeScatter = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBGraph3DTypeSurface = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.MenuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPivotGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPivotGraph3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClear = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.CPRibbon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockingTabFill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectExplorer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockRight.SuspendLayout()
        Me.DockingTabRight.SuspendLayout()
        Me.DockingTabFill.SuspendLayout()
        Me.C1PanelSolutions.SuspendLayout()
        Me.C1PanelReportingServices.SuspendLayout()
        Me.C1PanelRepository.SuspendLayout()
        Me.ObjectExplorer.SuspendLayout()
        Me.SuspendLayout()
        '
        'CPRibbon
        '
        Me.CPRibbon.Tabs.Add(Me.RTHome)
        Me.CPRibbon.Tabs.Add(Me.RTPageLayout)
        Me.CPRibbon.Tabs.Add(Me.RTParameters)
        Me.CPRibbon.Tabs.Add(Me.RTOptions)
        Me.CPRibbon.Tabs.Add(Me.RTData)
        Me.CPRibbon.Tabs.Add(Me.RTConditionalAnalysis)
        Me.CPRibbon.Tabs.Add(Me.RTSegmentationAnalysis)
        Me.CPRibbon.Tabs.Add(Me.RTDistributionAnalysis)
        Me.CPRibbon.Tabs.Add(Me.RTReportFilters)
        Me.CPRibbon.Tabs.Add(Me.RTStyles)
        Me.CPRibbon.Tabs.Add(Me.RTGraph)
        Me.CPRibbon.Tabs.Add(Me.RTGraph2DLayouts)
        Me.CPRibbon.Tabs.Add(Me.RTGraph3D)
        Me.CPRibbon.Tabs.Add(Me.RTSparkline)
        Me.CPRibbon.Tabs.Add(Me.RTSnapshot)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTAnalysis)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTFilters)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTTable)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTChart)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTSparkline)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTSnapshot)
        Me.CPRibbon.ApplicationMenuHolder = Me.RAM
        Me.CPRibbon.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.CPRibbon.QatHolder = Me.RibbonQat1
        Me.CPRibbon.Location = New System.Drawing.Point(0, 0)
        Me.CPRibbon.Size = New System.Drawing.Size(1016, 152)
        Me.CPRibbon.Name = "CPRibbon"
        '
        'RBAppOptions
        '
        Me.RBAppOptions.Name = "RBAppOptions"
        Me.RBAppOptions.Text = "App Options"
        '
        'RBAppExit
        '
        Me.RBAppExit.Name = "RBAppExit"
        Me.RBAppExit.Text = "App Exit"
        '
        'RMNew
        '
        Me.RMNew.Items.Add(Me.RBNewSolution)
        Me.RMNew.Items.Add(Me.RBNewReportOlap)
        Me.RMNew.Items.Add(Me.RSBNewDashboard)
        Me.RMNew.Items.Add(Me.RBNewReportMDXEditor)
        Me.RMNew.Items.Add(Me.RBNewAnalysisSegmentation)
        Me.RMNew.Items.Add(Me.RBNewAnalysisRank)
        Me.RMNew.Items.Add(Me.RBNewAnalysisMore)
        Me.RMNew.Name = "RMNew"
        Me.RMNew.Text = "New"
        '
        'RBNewSolution
        '
        Me.RBNewSolution.Name = "RBNewSolution"
        Me.RBNewSolution.Text = "New Solution"
        '
        'RBNewReportOlap
        '
        Me.RBNewReportOlap.Name = "RBNewReportOlap"
        Me.RBNewReportOlap.Text = "New Report Olap"
        '
        'RSBNewDashboard
        '
        Me.RSBNewDashboard.Name = "RSBNewDashboard"
        Me.RSBNewDashboard.Text = "New Dashboard"
        '
        'RBNewReportMDXEditor
        '
        Me.RBNewReportMDXEditor.Name = "RBNewReportMDXEditor"
        Me.RBNewReportMDXEditor.Text = "New Report MDX Editor"
        '
        'RBNewAnalysisSegmentation
        '
        Me.RBNewAnalysisSegmentation.Name = "RBNewAnalysisSegmentation"
        Me.RBNewAnalysisSegmentation.Text = "New Analysis Segmentation"
        '
        'RBNewAnalysisRank
        '
        Me.RBNewAnalysisRank.Name = "RBNewAnalysisRank"
        Me.RBNewAnalysisRank.Text = "New Analysis Rank"
        '
        'RBNewAnalysisMore
        '
        Me.RBNewAnalysisMore.Name = "RBNewAnalysisMore"
        Me.RBNewAnalysisMore.Text = "New Analysis More"
        '
        'RMOpen
        '
        Me.RMOpen.Items.Add(Me.RBOpenSolution)
        Me.RMOpen.Items.Add(Me.RBOpenPowerPanelObject)
        Me.RMOpen.Name = "RMOpen"
        Me.RMOpen.Text = "Open"
        '
        'RBOpenSolution
        '
        Me.RBOpenSolution.Name = "RBOpenSolution"
        Me.RBOpenSolution.Text = "Open Solution"
        '
        'RBOpenPowerPanelObject
        '
        Me.RBOpenPowerPanelObject.Name = "RBOpenPowerPanelObject"
        Me.RBOpenPowerPanelObject.Text = "Open Power Panel Object"
        '
        'RBSave
        '
        Me.RBSave.Name = "RBSave"
        Me.RBSave.Text = "Save"
        '
        'RBSaveAs
        '
        Me.RBSaveAs.Items.Add(Me.RBSaveAsExcel)
        Me.RBSaveAs.Items.Add(Me.RBSaveAsPowerPanels)
        Me.RBSaveAs.Items.Add(Me.RBSaveAsMSReport)
        Me.RBSaveAs.Name = "RBSaveAs"
        Me.RBSaveAs.Text = "Save As"
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        '
        'RMPrint
        '
        Me.RMPrint.Items.Add(Me.RBPrintPrint)
        Me.RMPrint.Items.Add(Me.RBPrintPreview)
        Me.RMPrint.Items.Add(Me.RBPrintDocument)
        Me.RMPrint.Items.Add(Me.RLPrintDescription)
        Me.RMPrint.Name = "RMPrint"
        Me.RMPrint.Text = "Print"
        '
        'RBPrintPrint
        '
        Me.RBPrintPrint.Name = "RBPrintPrint"
        Me.RBPrintPrint.Text = "Print Print"
        '
        'RBPrintPreview
        '
        Me.RBPrintPreview.Name = "RBPrintPreview"
        Me.RBPrintPreview.Text = "Print Preview"
        '
        'RBPageSetup
        '
        Me.RBPageSetup.Name = "RBPageSetup"
        Me.RBPageSetup.Text = "Page Setup"
        '
        'RBPrintDocument
        '
        Me.RBPrintDocument.Name = "RBPrintDocument"
        Me.RBPrintDocument.Text = "Print Document"
        '
        'RMSend
        '
        Me.RMSend.Items.Add(Me.RBSendMailNative)
        Me.RMSend.Items.Add(Me.RBSendMailExcel)
        Me.RMSend.Items.Add(Me.RLSendDescription)
        Me.RMSend.Name = "RMSend"
        Me.RMSend.Text = "Send"
        '
        'RBSendMailNative
        '
        Me.RBSendMailNative.Name = "RBSendMailNative"
        Me.RBSendMailNative.Text = "Send Mail Native"
        '
        'RBSendMailExcel
        '
        Me.RBSendMailExcel.Name = "RBSendMailExcel"
        Me.RBSendMailExcel.Text = "Send Mail Excel"
        '
        'RibbonSeparator6
        '
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        '
        'RBSaveAsExcel
        '
        Me.RBSaveAsExcel.Name = "RBSaveAsExcel"
        Me.RBSaveAsExcel.Text = "Save As Excel"
        '
        'RMClose
        '
        Me.RMClose.Items.Add(Me.RBCloseActiveDocument)
        Me.RMClose.Items.Add(Me.RBCloseAllDocuments)
        Me.RMClose.Name = "RMClose"
        Me.RMClose.Text = "Close"
        '
        'RBCloseActiveDocument
        '
        Me.RBCloseActiveDocument.Name = "RBCloseActiveDocument"
        Me.RBCloseActiveDocument.Text = "Close Active Document"
        '
        'RBCloseAllDocuments
        '
        Me.RBCloseAllDocuments.Name = "RBCloseAllDocuments"
        Me.RBCloseAllDocuments.Text = "Close All Documents"
        '
        'RibbonSeparator30
        '
        Me.RibbonSeparator30.Name = "RibbonSeparator30"
        '
        'RMHelp
        '
        Me.RMHelp.Items.Add(Me.RBHelpPowerPanelsOnWeb)
        Me.RMHelp.Items.Add(Me.RBHelpAbout)
        Me.RMHelp.Items.Add(Me.RBHelpFAQ)
        Me.RMHelp.Items.Add(Me.RBHelpSupport)
        Me.RMHelp.Items.Add(Me.RBHelpVideos)
        Me.RMHelp.Items.Add(Me.RBHelpPictures)
        Me.RMHelp.Name = "RMHelp"
        Me.RMHelp.Text = "Help"
        '
        'RBHelpPowerPanelsOnWeb
        '
        Me.RBHelpPowerPanelsOnWeb.Name = "RBHelpPowerPanelsOnWeb"
        Me.RBHelpPowerPanelsOnWeb.Text = "Help Power Panels On Web"
        '
        'RibbonSeparator11
        '
        Me.RibbonSeparator11.Name = "RibbonSeparator11"
        '
        'RBHelpAbout
        '
        Me.RBHelpAbout.Name = "RBHelpAbout"
        Me.RBHelpAbout.Text = "Help About"
        '
        'RSBConditionalMeasure
        '
        Me.RSBConditionalMeasure.Name = "RSBConditionalMeasure"
        Me.RSBConditionalMeasure.Text = "Conditional Measure"
        '
        'RMFormat
        '
        Me.RMFormat.Name = "RMFormat"
        Me.RMFormat.Text = "Format"
        '
        'RSBExceptionsAnalysis
        '
        Me.RSBExceptionsAnalysis.Name = "RSBExceptionsAnalysis"
        Me.RSBExceptionsAnalysis.Text = "HighLight"
        '
        'RibbonSeparator28
        '
        Me.RibbonSeparator28.Name = "RibbonSeparator28"
        '
        'RMExceptionsEdit
        '
        Me.RMExceptionsEdit.Name = "RMExceptionsEdit"
        Me.RMExceptionsEdit.Text = "Edit"
        '
        'RMExceptionsRemove
        '
        Me.RMExceptionsRemove.Name = "RMExceptionsRemove"
        Me.RMExceptionsRemove.Text = "Remove"
        '
        'RSBDatabars
        '
        Me.RSBDatabars.Name = "RSBDatabars"
        Me.RSBDatabars.Text = "Bars"
        '
        'RSBPivotStyle
        '
        Me.RSBPivotStyle.Name = "RSBPivotStyle"
        Me.RSBPivotStyle.Text = "Pivot Style"
        '
        'RCBFontNames
        '
        Me.RCBFontNames.Name = "RCBFontNames"
        '
        'RCBFontSize
        '
        Me.RCBFontSize.Name = "RCBFontSize"
        '
        'RBBold
        '
        Me.RBBold.Name = "RBBold"
        Me.RBBold.Text = "Bold"
        '
        'RBItalic
        '
        Me.RBItalic.Name = "RBItalic"
        Me.RBItalic.Text = "Italic"
        '
        'RBUnderline
        '
        Me.RBUnderline.Name = "RBUnderline"
        Me.RBUnderline.Text = "Underline"
        '
        'RibbonSeparator13
        '
        Me.RibbonSeparator13.Name = "RibbonSeparator13"
        '
        'RBBackColor
        '
        Me.RBBackColor.Name = "RBBackColor"
        Me.RBBackColor.Text = "Back Color"
        '
        'RBForeColor
        '
        Me.RBForeColor.Name = "RBForeColor"
        Me.RBForeColor.Text = "Fore Color"
        '
        'RMBorders
        '
        Me.RMBorders.Name = "RMBorders"
        Me.RMBorders.Text = "Border"
        '
        'RTBTop
        '
        Me.RTBTop.Name = "RTBTop"
        Me.RTBTop.Text = "Top"
        '
        'RTBMiddle
        '
        Me.RTBMiddle.Name = "RTBMiddle"
        Me.RTBMiddle.Text = "Middle"
        '
        'RTBBottom
        '
        Me.RTBBottom.Name = "RTBBottom"
        Me.RTBBottom.Text = "Bottom"
        '
        'RTBNear
        '
        Me.RTBNear.Name = "RTBNear"
        Me.RTBNear.Text = "Near"
        '
        'RTBCenter
        '
        Me.RTBCenter.Name = "RTBCenter"
        Me.RTBCenter.Text = "Center"
        '
        'RTBFar
        '
        Me.RTBFar.Name = "RTBFar"
        Me.RTBFar.Text = "Far"
        '
        'GraphType2DColumn
        '
        Me.GraphType2DColumn.Name = "GraphType2DColumn"
        Me.GraphType2DColumn.Text = "2D Column"
        '
        'GraphType2DLine
        '
        Me.GraphType2DLine.Name = "GraphType2DLine"
        Me.GraphType2DLine.Text = "2D Line"
        '
        'GraphType2DPie
        '
        Me.GraphType2DPie.Name = "GraphType2DPie"
        Me.GraphType2DPie.Text = "2D Pie"
        '
        'GraphType2DBar
        '
        Me.GraphType2DBar.Name = "GraphType2DBar"
        Me.GraphType2DBar.Text = "2D Bar"
        '
        'RMGraphTypeArea
        '
        Me.RMGraphTypeArea.Name = "RMGraphTypeArea"
        Me.RMGraphTypeArea.Text = "Graph Type Area"
        '
        'GraphType2DScatter
        '
        Me.GraphType2DScatter.Name = "GraphType2DScatter"
        Me.GraphType2DScatter.Text = "2D Scatter"
        '
        'GraphType2DOthers
        '
        Me.GraphType2DOthers.Name = "GraphType2DOthers"
        Me.GraphType2DOthers.Text = "2D Others"
        '
        'RMGraphAxisTitle
        '
        Me.RMGraphAxisTitle.Name = "RMGraphAxisTitle"
        Me.RMGraphAxisTitle.Text = "Axis Title"
        '
        'RMGraphLegends
        '
        Me.RMGraphLegends.Name = "RMGraphLegends"
        Me.RMGraphLegends.Text = "Legends"
        '
        'RMGraphDataLabels
        '
        Me.RMGraphDataLabels.Name = "RMGraphDataLabels"
        Me.RMGraphDataLabels.Text = "Graph Data Labels"
        '
        'RMGraphHeader
        '
        Me.RMGraphHeader.Items.Add(Me.RLHeaderCompass)
        Me.RMGraphHeader.Items.Add(Me.RLHeaderMore)
        Me.RMGraphHeader.Items.Add(Me.RTBHeaderVisible)
        Me.RMGraphHeader.Items.Add(Me.RTBHeaderCompassNorth)
        Me.RMGraphHeader.Items.Add(Me.RTBHeaderCompassSouth)
        Me.RMGraphHeader.Items.Add(Me.RTBHeaderCompassEast)
        Me.RMGraphHeader.Items.Add(Me.RTBHeaderCompassWest)
        Me.RMGraphHeader.Items.Add(Me.RBHeaderStyle)
        Me.RMGraphHeader.Name = "RMGraphHeader"
        Me.RMGraphHeader.Text = "Graph Header"
        '
        'RMGraphFooter
        '
        Me.RMGraphFooter.Items.Add(Me.RLFooterCompass)
        Me.RMGraphFooter.Items.Add(Me.RLFooterMore)
        Me.RMGraphFooter.Items.Add(Me.RTBFooterVisible)
        Me.RMGraphFooter.Items.Add(Me.RTBFooterCompassNorth)
        Me.RMGraphFooter.Items.Add(Me.RTBFooterCompassSouth)
        Me.RMGraphFooter.Items.Add(Me.RTBFooterCompassEast)
        Me.RMGraphFooter.Items.Add(Me.RTBFooterCompassWest)
        Me.RMGraphFooter.Items.Add(Me.RBFooterStyle)
        Me.RMGraphFooter.Name = "RMGraphFooter"
        Me.RMGraphFooter.Text = "Graph Footer"
        '
        'RibbonSeparator47
        '
        Me.RibbonSeparator47.Name = "RibbonSeparator47"
        '
        'RMGraphAxes
        '
        Me.RMGraphAxes.Name = "RMGraphAxes"
        Me.RMGraphAxes.Text = "Axes"
        '
        'RMGraphGridLines
        '
        Me.RMGraphGridLines.Name = "RMGraphGridLines"
        Me.RMGraphGridLines.Text = "Gridlines"
        '
        'RBGraphReset
        '
        Me.RBGraphReset.Name = "RBGraphReset"
        Me.RBGraphReset.Text = "Graph Reset"
        '
        'RBHistoryPrevious
        '
        Me.RBHistoryPrevious.Name = "RBHistoryPrevious"
        Me.RBHistoryPrevious.Text = "Previous"
        '
        'RBHistoryNext
        '
        Me.RBHistoryNext.Name = "RBHistoryNext"
        Me.RBHistoryNext.Text = "Next"
        '
        'RBNewReportOlap1
        '
        Me.RBNewReportOlap1.Name = "RBNewReportOlap1"
        Me.RBNewReportOlap1.Text = "New Report Olap"
        '
        'RSBNewDashboard1
        '
        Me.RSBNewDashboard1.Name = "RSBNewDashboard1"
        Me.RSBNewDashboard1.Text = "New Dashboard"
        '
        'RSBStartPage
        '
        Me.RSBStartPage.Items.Add(Me.RBStartPageAddReportGroup)
        Me.RSBStartPage.Items.Add(Me.RBStartPageNodeSizeSmall)
        Me.RSBStartPage.Items.Add(Me.RBStartPageNodeSizeMedium)
        Me.RSBStartPage.Items.Add(Me.RBStartPageNodeSizeLarge)
        Me.RSBStartPage.Items.Add(Me.RBStartPageOptions)
        Me.RSBStartPage.Items.Add(Me.RLStartPageReportGroup)
        Me.RSBStartPage.Items.Add(Me.RLStartPageNodeSize)
        Me.RSBStartPage.Items.Add(Me.RLStartPageMore)
        Me.RSBStartPage.Name = "RSBStartPage"
        Me.RSBStartPage.Text = "Start Page"
        '
        'RBStartPageAddReportGroup
        '
        Me.RBStartPageAddReportGroup.Name = "RBStartPageAddReportGroup"
        Me.RBStartPageAddReportGroup.Text = "Start Page Add Report Group"
        '
        'RBStartPageNodeSizeSmall
        '
        Me.RBStartPageNodeSizeSmall.Name = "RBStartPageNodeSizeSmall"
        Me.RBStartPageNodeSizeSmall.Text = "Start Page Node Size Small"
        '
        'RBStartPageNodeSizeMedium
        '
        Me.RBStartPageNodeSizeMedium.Name = "RBStartPageNodeSizeMedium"
        Me.RBStartPageNodeSizeMedium.Text = "Start Page Node Size Medium"
        '
        'RBStartPageNodeSizeLarge
        '
        Me.RBStartPageNodeSizeLarge.Name = "RBStartPageNodeSizeLarge"
        Me.RBStartPageNodeSizeLarge.Text = "Start Page Node Size Large"
        '
        'RBStartPageOptions
        '
        Me.RBStartPageOptions.Name = "RBStartPageOptions"
        Me.RBStartPageOptions.Text = "Start Page Options"
        '
        'RBPivotSwapAxis
        '
        Me.RBPivotSwapAxis.Name = "RBPivotSwapAxis"
        Me.RBPivotSwapAxis.Text = "Swap Axis"
        '
        'RBPivotOptions
        '
        Me.RBPivotOptions.Name = "RBPivotOptions"
        Me.RBPivotOptions.Text = "Pivot Options"
        '
        'RBShowEditor
        '
        Me.RBShowEditor.Name = "RBShowEditor"
        Me.RBShowEditor.Text = "Show Editor"
        '
        'RSBPivotGraph2D
        '
        Me.RSBPivotGraph2D.Name = "RSBPivotGraph2D"
        Me.RSBPivotGraph2D.Text = "Pivot Graph 2D"
        '
        'RBHistoryFirst
        '
        Me.RBHistoryFirst.Name = "RBHistoryFirst"
        Me.RBHistoryFirst.Text = "First"
        '
        'RBHistoryLast
        '
        Me.RBHistoryLast.Name = "RBHistoryLast"
        Me.RBHistoryLast.Text = "Last"
        '
        'RSBInsertFunctionsTop
        '
        Me.RSBInsertFunctionsTop.Name = "RSBInsertFunctionsTop"
        Me.RSBInsertFunctionsTop.Text = "Top"
        '
        'RSBInsertFunctionsBottom
        '
        Me.RSBInsertFunctionsBottom.Name = "RSBInsertFunctionsBottom"
        Me.RSBInsertFunctionsBottom.Text = "Bottom"
        '
        'RibbonSeparator58
        '
        Me.RibbonSeparator58.Name = "RibbonSeparator58"
        '
        'RSBInsertFunctionsLeft
        '
        Me.RSBInsertFunctionsLeft.Name = "RSBInsertFunctionsLeft"
        Me.RSBInsertFunctionsLeft.Text = "Left"
        '
        'RSBInsertFunctionsRight
        '
        Me.RSBInsertFunctionsRight.Name = "RSBInsertFunctionsRight"
        Me.RSBInsertFunctionsRight.Text = "Right"
        '
        'RSBRefresh
        '
        Me.RSBRefresh.Items.Add(Me.RBRefreshDocument)
        Me.RSBRefresh.Items.Add(Me.RBRefreshSheet)
        Me.RSBRefresh.Items.Add(Me.RBRefreshPanel)
        Me.RSBRefresh.Name = "RSBRefresh"
        Me.RSBRefresh.Text = "Refresh"
        '
        'RBRefreshDocument
        '
        Me.RBRefreshDocument.Name = "RBRefreshDocument"
        Me.RBRefreshDocument.Text = "Refresh Document"
        '
        'RBRefreshSheet
        '
        Me.RBRefreshSheet.Name = "RBRefreshSheet"
        Me.RBRefreshSheet.Text = "Refresh Sheet"
        '
        'RBRefreshPanel
        '
        Me.RBRefreshPanel.Name = "RBRefreshPanel"
        Me.RBRefreshPanel.Text = "Refresh Panel"
        '
        'RSBRename
        '
        Me.RSBRename.Items.Add(Me.RBRenamePanel)
        Me.RSBRename.Items.Add(Me.RBRenameSheet)
        Me.RSBRename.Name = "RSBRename"
        Me.RSBRename.Text = "Rename"
        '
        'RBRenamePanel
        '
        Me.RBRenamePanel.Name = "RBRenamePanel"
        Me.RBRenamePanel.Text = "Rename Panel"
        '
        'RBRenameSheet
        '
        Me.RBRenameSheet.Name = "RBRenameSheet"
        Me.RBRenameSheet.Text = "Rename Sheet"
        '
        'RSBPaste
        '
        Me.RSBPaste.Items.Add(Me.RBPastePanel)
        Me.RSBPaste.Items.Add(Me.RBPastePanelMembers)
        Me.RSBPaste.Name = "RSBPaste"
        Me.RSBPaste.Text = "Paste"
        '
        'RBPastePanel
        '
        Me.RBPastePanel.Name = "RBPastePanel"
        Me.RBPastePanel.Text = "Paste Panel"
        '
        'RibbonSeparator15
        '
        Me.RibbonSeparator15.Name = "RibbonSeparator15"
        '
        'RSBCopy
        '
        Me.RSBCopy.Items.Add(Me.RBCopyPanel)
        Me.RSBCopy.Items.Add(Me.RBCopyPanelMembers)
        Me.RSBCopy.Name = "RSBCopy"
        Me.RSBCopy.Text = "Copy"
        '
        'RBCopyPanel
        '
        Me.RBCopyPanel.Name = "RBCopyPanel"
        Me.RBCopyPanel.Text = "Copy Panel"
        '
        'RBShowComments
        '
        Me.RBShowComments.Name = "RBShowComments"
        Me.RBShowComments.Text = "Show Comments"
        '
        'RSBFind
        '
        Me.RSBFind.Name = "RSBFind"
        Me.RSBFind.Text = "Find"
        '
        'RBPortrait
        '
        Me.RBPortrait.Name = "RBPortrait"
        Me.RBPortrait.Text = "Portrait"
        '
        'RBLandscape
        '
        Me.RBLandscape.Name = "RBLandscape"
        Me.RBLandscape.Text = "Landscape"
        '
        'RMPaperSize
        '
        Me.RMPaperSize.Name = "RMPaperSize"
        Me.RMPaperSize.Text = "Paper Size"
        '
        'RSBParameters
        '
        Me.RTGParameters.Items.Add(Me.RBParameters_Mean)
        Me.RTGParameters.Items.Add(Me.RBParameters_Median)
        Me.RTGParameters.Items.Add(Me.RBParameters_0315_Average)
        Me.RTGParameters.Items.Add(Me.RBParameters_1685_Average)
        Me.RTGParameters.Items.Add(Me.RBParameters_005_Average)
        Me.RTGParameters.Items.Add(Me.RBParameters_195Average)
        Me.RTGParameters.Items.Add(Me.RBParameters_Average_STdDev)
        Me.RTGParameters.Items.Add(Me.RBParameters_Average_And_StdDev)
        Me.RTGParameters.Items.Add(Me.RBParameters_Average_3_StdDev)
        Me.RTGParameters.Items.Add(Me.RBParameters_Average_And_3_StdDev)
        Me.RTGParameters.Items.Add(Me.RBParameters_20_Maximum)
        Me.RTGParameters.Items.Add(Me.RBParameters_40_Maximum)
        Me.RTGParameters.Items.Add(Me.RBParameters_60_Maximum)
        Me.RTGParameters.Items.Add(Me.RBParameters_80_Maximum)
        Me.RSBParameters.Name = "RSBParameters"
        Me.RSBParameters.Text = "Parameters"
        '
        'RBParameterCreate
        '
        Me.RBParameterCreate.Name = "RBParameterCreate"
        Me.RBParameterCreate.Text = "Parameter Create"
        '
        'RMParameterEdit
        '
        Me.RMParameterEdit.Name = "RMParameterEdit"
        Me.RMParameterEdit.Text = "Parameter Edit"
        '
        'RMParameterRemove
        '
        Me.RMParameterRemove.Name = "RMParameterRemove"
        Me.RMParameterRemove.Text = "Parameter Remove"
        '
        'RBSolutions
        '
        Me.RBSolutions.Name = "RBSolutions"
        Me.RBSolutions.Text = "Solutions"
        '
        'RibbonSeparatorReportingServices
        '
        Me.RibbonSeparatorReportingServices.Name = "RibbonSeparatorReportingServices"
        '
        'RBReportingServices
        '
        Me.RBReportingServices.Name = "RBReportingServices"
        Me.RBReportingServices.Text = "Reporting Services"
        '
        'RSBCubeExplorer
        '
        Me.RSBCubeExplorer.Name = "RSBCubeExplorer"
        Me.RSBCubeExplorer.Text = "Cube Explorer"
        '
        'RibbonSeparator56
        '
        Me.RibbonSeparator56.Name = "RibbonSeparator56"
        '
        'RSBFilterExplorer
        '
        Me.RSBFilterExplorer.Name = "RSBFilterExplorer"
        Me.RSBFilterExplorer.Text = "Filter Explorer"
        '
        'RBSnapShot
        '
        Me.RBSnapShot.Name = "RBSnapShot"
        Me.RBSnapShot.Text = "Snap Shot"
        '
        'RibbonSeparator50
        '
        Me.RibbonSeparator50.Name = "RibbonSeparator50"
        '
        'RSBConnectToCube
        '
        Me.RSBConnectToCube.Name = "RSBConnectToCube"
        Me.RSBConnectToCube.Text = "Connect To Cube"
        '
        'RSBNewWindow
        '
        Me.RSBNewWindow.Items.Add(Me.RBNewWindowActivePanel)
        Me.RSBNewWindow.Items.Add(Me.RBNewWindowActiveSheet)
        Me.RSBNewWindow.Items.Add(Me.RBNewWindowActiveReport)
        Me.RSBNewWindow.Name = "RSBNewWindow"
        Me.RSBNewWindow.Text = "New Window"
        '
        'RBNewWindowActivePanel
        '
        Me.RBNewWindowActivePanel.Name = "RBNewWindowActivePanel"
        Me.RBNewWindowActivePanel.Text = "New Window Active Panel"
        '
        'RBNewWindowActiveSheet
        '
        Me.RBNewWindowActiveSheet.Name = "RBNewWindowActiveSheet"
        Me.RBNewWindowActiveSheet.Text = "New Window Active Sheet"
        '
        'RBNewWindowActiveReport
        '
        Me.RBNewWindowActiveReport.Name = "RBNewWindowActiveReport"
        Me.RBNewWindowActiveReport.Text = "New Window Active Report"
        '
        'RSBNewSheet
        '
        Me.RSBNewSheet.Items.Add(Me.RBNewSheetSingle)
        Me.RSBNewSheet.Items.Add(Me.RBNewSheetDashBoard)
        Me.RSBNewSheet.Name = "RSBNewSheet"
        Me.RSBNewSheet.Text = "New Sheet"
        '
        'RBNewSheetSingle
        '
        Me.RBNewSheetSingle.Name = "RBNewSheetSingle"
        Me.RBNewSheetSingle.Text = "New Sheet Single"
        '
        'RBNewSheetDashBoard
        '
        Me.RBNewSheetDashBoard.Name = "RBNewSheetDashBoard"
        Me.RBNewSheetDashBoard.Text = "New Sheet Dash Board"
        '
        'RSBDeleteSheet
        '
        Me.RSBDeleteSheet.Items.Add(Me.RBDeleteActiveSheet)
        Me.RSBDeleteSheet.Items.Add(Me.RBDeleteNonActiveSheet)
        Me.RSBDeleteSheet.Name = "RSBDeleteSheet"
        Me.RSBDeleteSheet.Text = "Delete Sheet"
        '
        'RBDeleteActiveSheet
        '
        Me.RBDeleteActiveSheet.Name = "RBDeleteActiveSheet"
        Me.RBDeleteActiveSheet.Text = "Delete Active Sheet"
        '
        'RBDeleteNonActiveSheet
        '
        Me.RBDeleteNonActiveSheet.Name = "RBDeleteNonActiveSheet"
        Me.RBDeleteNonActiveSheet.Text = "Delete Non Active Sheet"
        '
        'RBDuplicateSheet
        '
        Me.RBDuplicateSheet.Name = "RBDuplicateSheet"
        Me.RBDuplicateSheet.Text = "Duplicate Sheet"
        '
        'RBWindowNewGroup
        '
        Me.RBWindowNewGroup.Name = "RBWindowNewGroup"
        Me.RBWindowNewGroup.Text = "Window New Group"
        '
        'RBWindowRemoveGroup
        '
        Me.RBWindowRemoveGroup.Name = "RBWindowRemoveGroup"
        Me.RBWindowRemoveGroup.Text = "Window Remove Group"
        '
        'RBWindowNewPanel
        '
        Me.RBWindowNewPanel.Name = "RBWindowNewPanel"
        Me.RBWindowNewPanel.Text = "Window New Panel"
        '
        'RBWindowRemovePanel
        '
        Me.RBWindowRemovePanel.Name = "RBWindowRemovePanel"
        Me.RBWindowRemovePanel.Text = "Window Remove Panel"
        '
        'RBWindowChangeOrientation
        '
        Me.RBWindowChangeOrientation.Name = "RBWindowChangeOrientation"
        Me.RBWindowChangeOrientation.Text = "Window Change Orientation"
        '
        'CVSTatusBar
        '
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator1)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelServer)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator3)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelDatabase)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator4)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelCube)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator14)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelInfo)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator26)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RLAverage)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RLCount)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RLSum)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RSActivation)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RLSolution)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator12)
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 711)
        Me.CVSTatusBar.Size = New System.Drawing.Size(1016, 23)
        Me.CVSTatusBar.Name = "CVSTatusBar"
        '
        'CommandDockRight
        '
        Me.CommandDockRight.Controls.Add(Me.DockingTabRight)
        Me.CommandDockRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.CommandDockRight.Id = 2
        Me.CommandDockRight.Location = New System.Drawing.Point(766, 152)
        Me.CommandDockRight.Size = New System.Drawing.Size(250, 559)
        Me.CommandDockRight.Name = "CommandDockRight"
        Me.CommandDockRight.Text = "Command Dock Right"
        '
        'DockingTabRight
        '
        Me.DockingTabRight.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.DockingTabRight.CanAutoHide = True
        Me.DockingTabRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockingTabRight.ShowCaption = True
        Me.DockingTabRight.TabIndex = 0
        Me.DockingTabRight.Name = "DockingTabRight"
        Me.DockingTabRight.Text = "Docking Tab Right"
        '
        'RAM
        '
        Me.RAM.Items.Add(Me.RBAppOptions)
        Me.RAM.Items.Add(Me.RBAppExit)
        Me.RAM.Items.Add(Me.RMNew)
        Me.RAM.Items.Add(Me.RMOpen)
        Me.RAM.Items.Add(Me.RBSave)
        Me.RAM.Items.Add(Me.RBSaveAs)
        Me.RAM.Items.Add(Me.RibbonSeparator5)
        Me.RAM.Items.Add(Me.RMPrint)
        Me.RAM.Items.Add(Me.RBPageSetup)
        Me.RAM.Items.Add(Me.RMSend)
        Me.RAM.Items.Add(Me.RibbonSeparator6)
        Me.RAM.Items.Add(Me.RMClose)
        Me.RAM.Items.Add(Me.RibbonSeparator30)
        Me.RAM.Items.Add(Me.RMHelp)
        Me.RAM.Items.Add(Me.RibbonSeparator11)
        Me.RAM.RightPaneItems.Add(Me.RibbonLabel7)
        Me.RAM.RightPaneItems.Add(Me.RibbonLabel13)
        Me.RAM.RightPaneItems.Add(Me.RibbonListItem1)
        Me.RAM.RightPaneItems.Add(Me.RibbonLabel1)
        Me.RAM.Items.Add(Me.RBActivatePowerPanel)
        Me.RAM.Items.Add(Me.RLActivation)
        Me.RAM.Name = "RAM"
        Me.RAM.Text = "File"
        '
        'RibbonLabel7
        '
        Me.RibbonLabel7.Name = "RibbonLabel7"
        Me.RibbonLabel7.Text = "Label"
        '
        'RibbonLabel13
        '
        Me.RibbonLabel13.Name = "RibbonLabel13"
        Me.RibbonLabel13.Text = "Label"
        '
        'RLSendDescription
        '
        Me.RLSendDescription.Name = "RLSendDescription"
        Me.RLSendDescription.Text = "Send Description"
        '
        'RibbonListItem1
        '
        Me.RibbonListItem1.Items.Add(Me.RibbonListItem2)
        Me.RibbonListItem1.Name = "RibbonListItem1"
        '
        'RibbonLabel1
        '
        Me.RibbonLabel1.Name = "RibbonLabel1"
        Me.RibbonLabel1.Text = "Label"
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'RCTAnalysis
        '
        Me.RCTAnalysis.Tabs.Add(Me.RTConditionalAnalysis)
        Me.RCTAnalysis.Tabs.Add(Me.RTSegmentationAnalysis)
        Me.RCTAnalysis.Tabs.Add(Me.RTDistributionAnalysis)
        Me.RCTAnalysis.Name = "RCTAnalysis"
        Me.RCTAnalysis.Text = "Analysis"
        '
        'RTConditionalAnalysis
        '
        Me.RTConditionalAnalysis.Groups.Add(Me.RGConditionalSelectedMeasure)
        Me.RTConditionalAnalysis.Groups.Add(Me.RGFormat)
        Me.RTConditionalAnalysis.Groups.Add(Me.RGHighlight)
        Me.RTConditionalAnalysis.Groups.Add(Me.RGDatabars)
        Me.RTConditionalAnalysis.Groups.Add(Me.RGIconSets)
        Me.RTConditionalAnalysis.Name = "RTConditionalAnalysis"
        Me.RTConditionalAnalysis.Text = "Conditional"
        '
        'RGConditionalSelectedMeasure
        '
        Me.RGConditionalSelectedMeasure.Items.Add(Me.RSBConditionalMeasure)
        Me.RGConditionalSelectedMeasure.Name = "RGConditionalSelectedMeasure"
        Me.RGConditionalSelectedMeasure.Text = "Selected Measure"
        '
        'RGFormat
        '
        Me.RGFormat.Items.Add(Me.RMFormat)
        Me.RGFormat.Items.Add(Me.RSBExceptionsAnalysis)
        Me.RGFormat.Items.Add(Me.RibbonSeparator28)
        Me.RGFormat.Items.Add(Me.RMExceptionsEdit)
        Me.RGFormat.Items.Add(Me.RMExceptionsRemove)
        Me.RGFormat.Items.Add(Me.RMExceptionsView)
        Me.RGFormat.Name = "RGFormat"
        Me.RGFormat.Text = "Format"
        '
        'RGHighlight
        '
        Me.RGHighlight.Name = "RGHighlight"
        Me.RGHighlight.Text = "HighLight"
        '
        'RGDatabars
        '
        Me.RGDatabars.Items.Add(Me.RSBDatabars)
        Me.RGDatabars.Name = "RGDatabars"
        Me.RGDatabars.Text = "Data bars"
        '
        'RTSegmentationAnalysis
        '
        Me.RTSegmentationAnalysis.Groups.Add(Me.RGSegmentationSelectedMeasure3)
        Me.RTSegmentationAnalysis.Groups.Add(Me.RGSegementationBasedOn3)
        Me.RTSegmentationAnalysis.Groups.Add(Me.RGSegementation3View)
        Me.RTSegmentationAnalysis.Name = "RTSegmentationAnalysis"
        Me.RTSegmentationAnalysis.Text = "Segmentation Analysis"
        '
        'RGSegmentationSelectedMeasure3
        '
        Me.RGSegmentationSelectedMeasure3.Name = "RGSegmentationSelectedMeasure3"
        Me.RGSegmentationSelectedMeasure3.Text = "Selected Measure"
        '
        'RGSegementationBasedOn3
        '
        Me.RGSegementationBasedOn3.Name = "RGSegementationBasedOn3"
        Me.RGSegementationBasedOn3.Text = "Based on"
        '
        'RGSegementation3View
        '
        Me.RGSegementation3View.Name = "RGSegementation3View"
        Me.RGSegementation3View.Text = "View"
        '
        'RTDistributionAnalysis
        '
        Me.RTDistributionAnalysis.Groups.Add(Me.RGDistributionSelectedMeasure)
        Me.RTDistributionAnalysis.Groups.Add(Me.RGLowArea)
        Me.RTDistributionAnalysis.Groups.Add(Me.RGHighArea)
        Me.RTDistributionAnalysis.Groups.Add(Me.RGReferencePoint)
        Me.RTDistributionAnalysis.Name = "RTDistributionAnalysis"
        Me.RTDistributionAnalysis.Text = "Distribution Analysis"
        '
        'RGDistributionSelectedMeasure
        '
        Me.RGDistributionSelectedMeasure.Name = "RGDistributionSelectedMeasure"
        Me.RGDistributionSelectedMeasure.Text = "Selected Measure"
        '
        'RGLowArea
        '
        Me.RGLowArea.Name = "RGLowArea"
        Me.RGLowArea.Text = "Low Area"
        '
        'RGHighArea
        '
        Me.RGHighArea.Name = "RGHighArea"
        Me.RGHighArea.Text = "High Area"
        '
        'RGReferencePoint
        '
        Me.RGReferencePoint.Items.Add(Me.RTBParameter)
        Me.RGReferencePoint.Items.Add(Me.RTBReferenceColor)
        Me.RGReferencePoint.Items.Add(Me.RLReferenceColor)
        Me.RGReferencePoint.Items.Add(Me.RCPReferenceColor)
        Me.RGReferencePoint.Name = "RGReferencePoint"
        Me.RGReferencePoint.Text = "Reference Point"
        '
        'RCTFilters
        '
        Me.RCTFilters.Tabs.Add(Me.RTReportFilters)
        Me.RCTFilters.Name = "RCTFilters"
        Me.RCTFilters.Text = "Filters"
        '
        'RTReportFilters
        '
        Me.RTReportFilters.Groups.Add(Me.RGReportFilters)
        Me.RTReportFilters.Name = "RTReportFilters"
        Me.RTReportFilters.Text = "Report Filters"
        '
        'RGReportFilters
        '
        Me.RGReportFilters.Name = "RGReportFilters"
        Me.RGReportFilters.Text = "Report Filters"
        '
        'RCTTable
        '
        Me.RCTTable.Tabs.Add(Me.RTStyles)
        Me.RCTTable.Name = "RCTTable"
        Me.RCTTable.Text = "Table"
        '
        'RTStyles
        '
        Me.RTStyles.Groups.Add(Me.RGSelectedField)
        Me.RTStyles.Groups.Add(Me.RGFont)
        Me.RTStyles.Groups.Add(Me.RGBorder)
        Me.RTStyles.Groups.Add(Me.RGAlignment)
        Me.RTStyles.Groups.Add(Me.RGTableStyles)
        Me.RTStyles.Groups.Add(Me.RGTextEffect)
        Me.RTStyles.Name = "RTStyles"
        Me.RTStyles.Text = "Styles"
        '
        'RGSelectedField
        '
        Me.RGSelectedField.Name = "RGSelectedField"
        Me.RGSelectedField.Text = "Selected Field"
        '
        'RGFont
        '
        Me.RGFont.Items.Add(Me.RTFont)
        Me.RGFont.Items.Add(Me.RTFontType)
        Me.RGFont.Name = "RGFont"
        Me.RGFont.Text = "Font"
        '
        'RTFont
        '
        Me.RTFont.Items.Add(Me.RCBFontNames)
        Me.RTFont.Items.Add(Me.RCBFontSize)
        Me.RTFont.Name = "RTFont"
        '
        'RTFontType
        '
        Me.RTFontType.Items.Add(Me.RibbonSeparator13)
        Me.RTFontType.Items.Add(Me.RBBackColor)
        Me.RTFontType.Items.Add(Me.RBForeColor)
        Me.RTFontType.Items.Add(Me.RTGFontType)
        Me.RTFontType.Name = "RTFontType"
        '
        'RTGFontType
        '
        Me.RTGFontType.Items.Add(Me.RBBold)
        Me.RTGFontType.Items.Add(Me.RBItalic)
        Me.RTGFontType.Items.Add(Me.RBUnderline)
        Me.RTGFontType.Name = "RTGFontType"
        '
        'RGBorder
        '
        Me.RGBorder.Items.Add(Me.RMBorders)
        Me.RGBorder.Name = "RGBorder"
        Me.RGBorder.Text = "Border"
        '
        'RGAlignment
        '
        Me.RGAlignment.Items.Add(Me.RTBAlignVertical)
        Me.RGAlignment.Items.Add(Me.RTBAlignHorizontal)
        Me.RGAlignment.Name = "RGAlignment"
        Me.RGAlignment.Text = "Alignment"
        '
        'RTBAlignVertical
        '
        Me.RTBAlignVertical.Items.Add(Me.RibbonToggleGroup1)
        Me.RTBAlignVertical.Name = "RTBAlignVertical"
        '
        'RibbonToggleGroup1
        '
        Me.RibbonToggleGroup1.Items.Add(Me.RTBTop)
        Me.RibbonToggleGroup1.Items.Add(Me.RTBMiddle)
        Me.RibbonToggleGroup1.Items.Add(Me.RTBBottom)
        Me.RibbonToggleGroup1.Name = "RibbonToggleGroup1"
        '
        'RTBAlignHorizontal
        '
        Me.RTBAlignHorizontal.Items.Add(Me.RibbonToggleGroup2)
        Me.RTBAlignHorizontal.Name = "RTBAlignHorizontal"
        '
        'RibbonToggleGroup2
        '
        Me.RibbonToggleGroup2.Items.Add(Me.RTBNear)
        Me.RibbonToggleGroup2.Items.Add(Me.RTBCenter)
        Me.RibbonToggleGroup2.Items.Add(Me.RTBFar)
        Me.RibbonToggleGroup2.Name = "RibbonToggleGroup2"
        '
        'RGTableStyles
        '
        Me.RGTableStyles.Name = "RGTableStyles"
        Me.RGTableStyles.Text = "Table Styles"
        '
        'RCTChart
        '
        Me.RCTChart.Tabs.Add(Me.RTGraph)
        Me.RCTChart.Tabs.Add(Me.RTGraph2DLayouts)
        Me.RCTChart.Tabs.Add(Me.RTGraph3D)
        Me.RCTChart.Name = "RCTChart"
        Me.RCTChart.Text = "Chart"
        '
        'RTGraph
        '
        Me.RTGraph.Groups.Add(Me.RGGraphType)
        Me.RTGraph.Groups.Add(Me.RGGraphChartArea)
        Me.RTGraph.Groups.Add(Me.RGGraph2DHeader)
        Me.RTGraph.Groups.Add(Me.RGGraphAxes)
        Me.RTGraph.Groups.Add(Me.RGGraphSettings)
        Me.RTGraph.Name = "RTGraph"
        Me.RTGraph.Text = "Graph"
        '
        'RGGraphType
        '
        Me.RGGraphType.Items.Add(Me.GraphType2DColumn)
        Me.RGGraphType.Items.Add(Me.GraphType2DLine)
        Me.RGGraphType.Items.Add(Me.GraphType2DPie)
        Me.RGGraphType.Items.Add(Me.GraphType2DBar)
        Me.RGGraphType.Items.Add(Me.RMGraphTypeArea)
        Me.RGGraphType.Items.Add(Me.GraphType2DScatter)
        Me.RGGraphType.Items.Add(Me.GraphType2DOthers)
        Me.RGGraphType.Name = "RGGraphType"
        Me.RGGraphType.Text = "Graph Type"
        '
        'RGGraphChartArea
        '
        Me.RGGraphChartArea.Items.Add(Me.RMGraphAxisTitle)
        Me.RGGraphChartArea.Items.Add(Me.RMGraphLegends)
        Me.RGGraphChartArea.Items.Add(Me.RMGraphDataLabels)
        Me.RGGraphChartArea.Items.Add(Me.RibbonSeparator47)
        Me.RGGraphChartArea.Items.Add(Me.RBGraphSelectedArea)
        Me.RGGraphChartArea.Items.Add(Me.RBGraphDataSeries)
        Me.RGGraphChartArea.Name = "RGGraphChartArea"
        Me.RGGraphChartArea.Text = "Graph Chart Area"
        '
        'RGGraph2DHeader
        '
        Me.RGGraph2DHeader.Items.Add(Me.RMGraphHeader)
        Me.RGGraph2DHeader.Items.Add(Me.RMGraphFooter)
        Me.RGGraph2DHeader.Items.Add(Me.RTBGraph2DHeader)
        Me.RGGraph2DHeader.Items.Add(Me.RTBGraph2DFooter)
        Me.RGGraph2DHeader.Name = "RGGraph2DHeader"
        Me.RGGraph2DHeader.Text = "Graph 2D Header"
        '
        'RTBGraph2DHeader
        '
        Me.RTBGraph2DHeader.Name = "RTBGraph2DHeader"
        '
        'RTBGraph2DFooter
        '
        Me.RTBGraph2DFooter.Name = "RTBGraph2DFooter"
        '
        'RGGraphAxes
        '
        Me.RGGraphAxes.Items.Add(Me.RMGraphAxes)
        Me.RGGraphAxes.Items.Add(Me.RMGraphGridLines)
        Me.RGGraphAxes.Name = "RGGraphAxes"
        Me.RGGraphAxes.Text = "Graph Axes"
        '
        'RGGraphSettings
        '
        Me.RGGraphSettings.Items.Add(Me.RBGraphReset)
        Me.RGGraphSettings.Items.Add(Me.RBGraphOptions)
        Me.RGGraphSettings.Name = "RGGraphSettings"
        Me.RGGraphSettings.Text = "Graph Settings"
        '
        'RTGraph2DLayouts
        '
        Me.RTGraph2DLayouts.Groups.Add(Me.RGGraph2D3DEffect)
        Me.RTGraph2DLayouts.Groups.Add(Me.RGFillStyleeAlpha)
        Me.RTGraph2DLayouts.Groups.Add(Me.RGVisualEffectsColors)
        Me.RTGraph2DLayouts.Groups.Add(Me.RGVisualEffectsEdge)
        Me.RTGraph2DLayouts.Groups.Add(Me.RGVisualEffectsShadow)
        Me.RTGraph2DLayouts.Groups.Add(Me.RGVisualEffectsLight)
        Me.RTGraph2DLayouts.Groups.Add(Me.RGVisualEffectsGradient)
        Me.RTGraph2DLayouts.Groups.Add(Me.RGVisualEffectsShape)
        Me.RTGraph2DLayouts.Name = "RTGraph2DLayouts"
        Me.RTGraph2DLayouts.Text = "Graph 2D Layouts"
        '
        'RGGraph2D3DEffect
        '
        Me.RGGraph2D3DEffect.Items.Add(Me.RNBGraph2DDepth)
        Me.RGGraph2D3DEffect.Items.Add(Me.RNBGraph2DElevation)
        Me.RGGraph2D3DEffect.Items.Add(Me.RNBGraph2DRotation)
        Me.RGGraph2D3DEffect.Items.Add(Me.RCBVisualEffectsEnable)
        Me.RGGraph2D3DEffect.Name = "RGGraph2D3DEffect"
        Me.RGGraph2D3DEffect.Text = "Graph 2D3D Effect"
        '
        'RGFillStyleeAlpha
        '
        Me.RGFillStyleeAlpha.Items.Add(Me.RNBGraph2DAlpha)
        Me.RGFillStyleeAlpha.Name = "RGFillStyleeAlpha"
        Me.RGFillStyleeAlpha.Text = "Fill Stylee Alpha"
        '
        'RGVisualEffectsColors
        '
        Me.RGVisualEffectsColors.Items.Add(Me.RNBVisualEffectsStauration)
        Me.RGVisualEffectsColors.Items.Add(Me.RNBVisualEffectsHueshift)
        Me.RGVisualEffectsColors.Name = "RGVisualEffectsColors"
        Me.RGVisualEffectsColors.Text = "Visual Effects Colors"
        '
        'RGVisualEffectsEdge
        '
        Me.RGVisualEffectsEdge.Items.Add(Me.RNBVisualEffectsAngle)
        Me.RGVisualEffectsEdge.Items.Add(Me.RNBVisualEffectsRounding)
        Me.RGVisualEffectsEdge.Items.Add(Me.RNBVisualEffectsWidth)
        Me.RGVisualEffectsEdge.Name = "RGVisualEffectsEdge"
        Me.RGVisualEffectsEdge.Text = "Visual Effects Edge"
        '
        'RGVisualEffectsShadow
        '
        Me.RGVisualEffectsShadow.Items.Add(Me.RNBVisualEffectsOffset)
        Me.RGVisualEffectsShadow.Items.Add(Me.RCBVisualEffectsSoft)
        Me.RGVisualEffectsShadow.Items.Add(Me.RNBVisualEffectsTransparency)
        Me.RGVisualEffectsShadow.Name = "RGVisualEffectsShadow"
        Me.RGVisualEffectsShadow.Text = "Visual Effects Shadow"
        '
        'RGVisualEffectsLight
        '
        Me.RGVisualEffectsLight.Items.Add(Me.RNBVisualEffectsFocus)
        Me.RGVisualEffectsLight.Items.Add(Me.RNBVisualEffectsIntensity)
        Me.RGVisualEffectsLight.Items.Add(Me.RNBVisualEffectsScale)
        Me.RGVisualEffectsLight.Items.Add(Me.RNBVisualEffectsShift)
        Me.RGVisualEffectsLight.Items.Add(Me.RNBVisualEffectsSize)
        Me.RGVisualEffectsLight.Items.Add(Me.RNBVisualEffectsBrightness)
        Me.RGVisualEffectsLight.Name = "RGVisualEffectsLight"
        Me.RGVisualEffectsLight.Text = "Visual Effects Light"
        '
        'RGVisualEffectsGradient
        '
        Me.RGVisualEffectsGradient.Items.Add(Me.RTBVisualEffectsGradientSimple)
        Me.RGVisualEffectsGradient.Items.Add(Me.RTBVisualEffectsGradientTriangle)
        Me.RGVisualEffectsGradient.Items.Add(Me.RTBVisualEffectsGradientSigmeBell)
        Me.RGVisualEffectsGradient.Name = "RGVisualEffectsGradient"
        Me.RGVisualEffectsGradient.Text = "Visual Effects Gradient"
        '
        'RGVisualEffectsShape
        '
        Me.RGVisualEffectsShape.Items.Add(Me.RTBVisualEffectsShapeRectangle)
        Me.RGVisualEffectsShape.Items.Add(Me.RTBVisualEffectsShapeEllipse)
        Me.RGVisualEffectsShape.Items.Add(Me.RTBVisualEffectsShapeEdge)
        Me.RGVisualEffectsShape.Name = "RGVisualEffectsShape"
        Me.RGVisualEffectsShape.Text = "Visual Effects Shape"
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        '
        'RTHome
        '
        Me.RTHome.Groups.Add(Me.RGNew)
        Me.RTHome.Groups.Add(Me.RGPivotOptions)
        Me.RTHome.Groups.Add(Me.RGPivotDataRowAxis)
        Me.RTHome.Groups.Add(Me.RGPivotDataColumnAxis)
        Me.RTHome.Groups.Add(Me.RGPivotDataFilterAxis)
        Me.RTHome.Groups.Add(Me.RGSegmentationAnalysisSettings)
        Me.RTHome.Groups.Add(Me.RGSegmentationAnalysisConnectTo)
        Me.RTHome.Groups.Add(Me.RGHistory)
        Me.RTHome.Groups.Add(Me.RGPivotInsertFunctions)
        Me.RTHome.Groups.Add(Me.RGRename)
        Me.RTHome.Groups.Add(Me.RGClipboard)
        Me.RTHome.Groups.Add(Me.RGSnapShot)
        Me.RTHome.Groups.Add(Me.RGCurrentReport)
        Me.RTHome.Groups.Add(Me.RGRepository)
        Me.RTHome.Name = "RTHome"
        Me.RTHome.Text = "Home"
        '
        'RGNew
        '
        Me.RGNew.Items.Add(Me.RBNewReportOlap1)
        Me.RGNew.Items.Add(Me.RSBNewDashboard1)
        Me.RGNew.Items.Add(Me.RSBStartPage)
        Me.RGNew.Items.Add(Me.RSeparatorMDXBuilder)
        Me.RGNew.Items.Add(Me.RBMDXBuilder)
        Me.RGNew.Name = "RGNew"
        Me.RGNew.Text = "New"
        '
        'RLStartPageReportGroup
        '
        Me.RLStartPageReportGroup.Name = "RLStartPageReportGroup"
        Me.RLStartPageReportGroup.Text = "Start Page Report Group"
        '
        'RLStartPageNodeSize
        '
        Me.RLStartPageNodeSize.Name = "RLStartPageNodeSize"
        Me.RLStartPageNodeSize.Text = "Start Page Node Size"
        '
        'RLStartPageMore
        '
        Me.RLStartPageMore.Name = "RLStartPageMore"
        Me.RLStartPageMore.Text = "Start Page More"
        '
        'RGPivotOptions
        '
        Me.RGPivotOptions.Items.Add(Me.RBPivotSwapAxis)
        Me.RGPivotOptions.Items.Add(Me.RBPivotOptions)
        Me.RGPivotOptions.Items.Add(Me.RBShowEditor)
        Me.RGPivotOptions.Items.Add(Me.RSBPivotGraph2D)
        Me.RGPivotOptions.Items.Add(Me.RSBPivotGraph3D)
        Me.RGPivotOptions.Name = "RGPivotOptions"
        Me.RGPivotOptions.Text = "Pivot Options"
        '
        'RGPivotDataRowAxis
        '
        Me.RGPivotDataRowAxis.Name = "RGPivotDataRowAxis"
        Me.RGPivotDataRowAxis.Text = "Rows"
        '
        'RGPivotDataColumnAxis
        '
        Me.RGPivotDataColumnAxis.Name = "RGPivotDataColumnAxis"
        Me.RGPivotDataColumnAxis.Text = "Columns"
        '
        'RGPivotDataFilterAxis
        '
        Me.RGPivotDataFilterAxis.Name = "RGPivotDataFilterAxis"
        Me.RGPivotDataFilterAxis.Text = "Filters"
        '
        'RGSegmentationAnalysisSettings
        '
        Me.RGSegmentationAnalysisSettings.Name = "RGSegmentationAnalysisSettings"
        Me.RGSegmentationAnalysisSettings.Text = "Segmentation Analysis Settings"
        '
        'RGSegmentationAnalysisConnectTo
        '
        Me.RGSegmentationAnalysisConnectTo.Name = "RGSegmentationAnalysisConnectTo"
        Me.RGSegmentationAnalysisConnectTo.Text = "Connect to"
        '
        'RGHistory
        '
        Me.RGHistory.Items.Add(Me.RBHistoryPrevious)
        Me.RGHistory.Items.Add(Me.RBHistoryNext)
        Me.RGHistory.Items.Add(Me.RBHistoryFirst)
        Me.RGHistory.Items.Add(Me.RBHistoryLast)
        Me.RGHistory.Name = "RGHistory"
        Me.RGHistory.Text = "History"
        '
        'RGPivotInsertFunctions
        '
        Me.RGPivotInsertFunctions.Items.Add(Me.RSBInsertFunctionsTop)
        Me.RGPivotInsertFunctions.Items.Add(Me.RSBInsertFunctionsBottom)
        Me.RGPivotInsertFunctions.Items.Add(Me.RibbonSeparator58)
        Me.RGPivotInsertFunctions.Items.Add(Me.RSBInsertFunctionsLeft)
        Me.RGPivotInsertFunctions.Items.Add(Me.RSBInsertFunctionsRight)
        Me.RGPivotInsertFunctions.Name = "RGPivotInsertFunctions"
        Me.RGPivotInsertFunctions.Text = "Insert"
        '
        'RLRefresh
        '
        Me.RLRefresh.Name = "RLRefresh"
        Me.RLRefresh.Text = "Refresh"
        '
        'RGRename
        '
        Me.RGRename.Items.Add(Me.RSBRefresh)
        Me.RGRename.Items.Add(Me.RSBRename)
        Me.RGRename.Items.Add(Me.RLRefresh)
        Me.RGRename.Items.Add(Me.RLRename)
        Me.RGRename.Name = "RGRename"
        Me.RGRename.Text = "Rename"
        '
        'RLRename
        '
        Me.RLRename.Name = "RLRename"
        Me.RLRename.Text = "Rename"
        '
        'RGClipboard
        '
        Me.RGClipboard.Items.Add(Me.RSBPaste)
        Me.RGClipboard.Items.Add(Me.RibbonSeparator15)
        Me.RGClipboard.Items.Add(Me.RSBCopy)
        Me.RGClipboard.Items.Add(Me.RBShowComments)
        Me.RGClipboard.Items.Add(Me.RSBFind)
        Me.RGClipboard.Name = "RGClipboard"
        Me.RGClipboard.Text = "Clipboard"
        '
        'RTPageLayout
        '
        Me.RTPageLayout.Groups.Add(Me.RGOrientation)
        Me.RTPageLayout.Groups.Add(Me.RGPageMargins)
        Me.RTPageLayout.Groups.Add(Me.RGPaper)
        Me.RTPageLayout.Groups.Add(Me.RGPrintHeader)
        Me.RTPageLayout.Groups.Add(Me.RGPrintFooter)
        Me.RTPageLayout.Name = "RTPageLayout"
        Me.RTPageLayout.Text = "Page Layout"
        '
        'RGOrientation
        '
        Me.RGOrientation.Items.Add(Me.RBPortrait)
        Me.RGOrientation.Items.Add(Me.RBLandscape)
        Me.RGOrientation.Name = "RGOrientation"
        Me.RGOrientation.Text = "Orientation"
        '
        'RGPageMargins
        '
        Me.RGPageMargins.Name = "RGPageMargins"
        Me.RGPageMargins.Text = "Page Margins"
        '
        'RGPaper
        '
        Me.RGPaper.Items.Add(Me.RMPaperSize)
        Me.RGPaper.Name = "RGPaper"
        Me.RGPaper.Text = "Paper"
        '
        'RGPrintHeader
        '
        Me.RGPrintHeader.Name = "RGPrintHeader"
        Me.RGPrintHeader.Text = "Print Header"
        '
        'RGPrintFooter
        '
        Me.RGPrintFooter.Name = "RGPrintFooter"
        Me.RGPrintFooter.Text = "Print Footer"
        '
        'RTParameters
        '
        Me.RTParameters.Groups.Add(Me.RGParameters)
        Me.RTParameters.Groups.Add(Me.RGParametersList)
        Me.RTParameters.Groups.Add(Me.RGLinkedParameters)
        Me.RTParameters.Name = "RTParameters"
        Me.RTParameters.Text = "Parameters"
        '
        'RGParameters
        '
        Me.RGParameters.Items.Add(Me.RSBParameters)
        Me.RGParameters.Items.Add(Me.RBParameterCreate)
        Me.RGParameters.Items.Add(Me.RMParameterEdit)
        Me.RGParameters.Items.Add(Me.RMParameterRemove)
        Me.RGParameters.Name = "RGParameters"
        Me.RGParameters.Text = "Parameters"
        '
        'RGParametersList
        '
        Me.RGParametersList.Name = "RGParametersList"
        Me.RGParametersList.Text = "Parameters List"
        '
        'RGLinkedParameters
        '
        Me.RGLinkedParameters.Name = "RGLinkedParameters"
        Me.RGLinkedParameters.Text = "Linked Parameters"
        '
        'RGSnapShot
        '
        Me.RGSnapShot.Items.Add(Me.RBSnapShot)
        Me.RGSnapShot.Items.Add(Me.RibbonSeparator50)
        Me.RGSnapShot.Items.Add(Me.RibbonSeparator18)
        Me.RGSnapShot.Items.Add(Me.RibbonSeparator19)
        Me.RGSnapShot.Name = "RGSnapShot"
        Me.RGSnapShot.Text = "Snap Shot"
        '
        'RLNewWindow
        '
        Me.RLNewWindow.Name = "RLNewWindow"
        Me.RLNewWindow.Text = "New Window"
        '
        'RLSheetType
        '
        Me.RLSheetType.Name = "RLSheetType"
        Me.RLSheetType.Text = "Sheet Type"
        '
        'RLDeleteSheet
        '
        Me.RLDeleteSheet.Name = "RLDeleteSheet"
        Me.RLDeleteSheet.Text = "Delete Sheet"
        '
        'RGCurrentReport
        '
        Me.RGCurrentReport.Items.Add(Me.RSBNewWindow)
        Me.RGCurrentReport.Items.Add(Me.RSBNewSheet)
        Me.RGCurrentReport.Items.Add(Me.RSBDeleteSheet)
        Me.RGCurrentReport.Items.Add(Me.RBDuplicateSheet)
        Me.RGCurrentReport.Items.Add(Me.RBWindowNewGroup)
        Me.RGCurrentReport.Items.Add(Me.RBWindowRemoveGroup)
        Me.RGCurrentReport.Items.Add(Me.RBWindowNewPanel)
        Me.RGCurrentReport.Items.Add(Me.RBWindowRemovePanel)
        Me.RGCurrentReport.Items.Add(Me.RBWindowChangeOrientation)
        Me.RGCurrentReport.Items.Add(Me.RLNewWindow)
        Me.RGCurrentReport.Items.Add(Me.RLSheetType)
        Me.RGCurrentReport.Items.Add(Me.RLDeleteSheet)
        Me.RGCurrentReport.Items.Add(Me.RSCurrentReport1)
        Me.RGCurrentReport.Items.Add(Me.RSCurrentReport5)
        Me.RGCurrentReport.Items.Add(Me.RSCurrentReport2)
        Me.RGCurrentReport.Items.Add(Me.RCBWindowAllowCascading)
        Me.RGCurrentReport.Name = "RGCurrentReport"
        Me.RGCurrentReport.Text = "Current Report"
        '
        'SBPanelStatus
        '
        Me.SBPanelStatus.Name = "SBPanelStatus"
        Me.SBPanelStatus.Text = ""
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'SBPanelServer
        '
        Me.SBPanelServer.Name = "SBPanelServer"
        Me.SBPanelServer.Text = "(Server)"
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        '
        'SBPanelDatabase
        '
        Me.SBPanelDatabase.Name = "SBPanelDatabase"
        Me.SBPanelDatabase.Text = "(Database)"
        '
        'RibbonSeparator4
        '
        Me.RibbonSeparator4.Name = "RibbonSeparator4"
        '
        'SBPanelCube
        '
        Me.SBPanelCube.Name = "SBPanelCube"
        Me.SBPanelCube.Text = "(Cube)"
        '
        'RibbonSeparator14
        '
        Me.RibbonSeparator14.Name = "RibbonSeparator14"
        '
        'SBPanelInfo
        '
        Me.SBPanelInfo.Name = "SBPanelInfo"
        Me.SBPanelInfo.Text = ""
        '
        'RibbonSeparator26
        '
        Me.RibbonSeparator26.Name = "RibbonSeparator26"
        '
        'RLAverage
        '
        Me.RLAverage.Name = "RLAverage"
        Me.RLAverage.Text = ""
        '
        'RLCount
        '
        Me.RLCount.Name = "RLCount"
        Me.RLCount.Text = ""
        '
        'RLSum
        '
        Me.RLSum.Name = "RLSum"
        Me.RLSum.Text = ""
        '
        'SBProgressBar
        '
        Me.SBProgressBar.Name = "SBProgressBar"
        '
        'RSActivation
        '
        Me.RSActivation.Name = "RSActivation"
        '
        'RLSolution
        '
        Me.RLSolution.Name = "RLSolution"
        Me.RLSolution.Text = ""
        '
        'RibbonSeparator12
        '
        Me.RibbonSeparator12.Name = "RibbonSeparator12"
        '
        'RibbonSeparator18
        '
        Me.RibbonSeparator18.Name = "RibbonSeparator18"
        '
        'RBCopyPanelMembers
        '
        Me.RBCopyPanelMembers.Name = "RBCopyPanelMembers"
        Me.RBCopyPanelMembers.Text = "Copy Panel Members"
        '
        'RibbonSeparator19
        '
        Me.RibbonSeparator19.Name = "RibbonSeparator19"
        '
        'RBPastePanelMembers
        '
        Me.RBPastePanelMembers.Name = "RBPastePanelMembers"
        Me.RBPastePanelMembers.Text = "Paste Panel Members"
        '
        'RGIconSets
        '
        Me.RGIconSets.Items.Add(Me.RBIconSets)
        Me.RGIconSets.Name = "RGIconSets"
        Me.RGIconSets.Text = "Icon Sets"
        '
        'RBIconSets
        '
        Me.RBIconSets.Name = "RBIconSets"
        Me.RBIconSets.Text = "Icon Sets"
        '
        'RGTextEffect
        '
        Me.RGTextEffect.Items.Add(Me.RTBTextEffectFlat)
        Me.RGTextEffect.Items.Add(Me.RTBTextEffectInset)
        Me.RGTextEffect.Items.Add(Me.RTBTextEffectRaised)
        Me.RGTextEffect.Items.Add(Me.RibbonSeparator20)
        Me.RGTextEffect.Items.Add(Me.RibbonSeparator22)
        Me.RGTextEffect.Items.Add(Me.RibbonSeparator8)
        Me.RGTextEffect.Items.Add(Me.RSeparatorNew)
        Me.RGTextEffect.Items.Add(Me.RibbonSeparator23)
        Me.RGTextEffect.Name = "RGTextEffect"
        Me.RGTextEffect.Text = "Effects"
        '
        'RTBTextEffectFlat
        '
        Me.RTBTextEffectFlat.Name = "RTBTextEffectFlat"
        Me.RTBTextEffectFlat.Text = "Flat"
        '
        'RTBTextEffectInset
        '
        Me.RTBTextEffectInset.Name = "RTBTextEffectInset"
        Me.RTBTextEffectInset.Text = "Inset"
        '
        'RTBTextEffectRaised
        '
        Me.RTBTextEffectRaised.Name = "RTBTextEffectRaised"
        Me.RTBTextEffectRaised.Text = "Raised"
        '
        'RibbonListItem2
        '
        Me.RibbonListItem2.Name = "RibbonListItem2"
        '
        'RibbonSeparator20
        '
        Me.RibbonSeparator20.Name = "RibbonSeparator20"
        '
        'DockingTabFill
        '
        Me.DockingTabFill.CanCloseTabs = True
        Me.DockingTabFill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockingTabFill.TabIndex = 1
        Me.DockingTabFill.Name = "DockingTabFill"
        Me.DockingTabFill.Text = "Docking Tab Fill"
        '
        'RTOptions
        '
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsDisplay)
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsShowHide)
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsGraph2D)
        Me.RTOptions.Name = "RTOptions"
        Me.RTOptions.Text = "Options"
        '
        'RTData
        '
        Me.RTData.Groups.Add(Me.RGPivotDataGeneral)
        Me.RTData.Groups.Add(Me.RGEditor)
        Me.RTData.Groups.Add(Me.RGPivotDataView)
        Me.RTData.Groups.Add(Me.RGPivotDataSubcube)
        Me.RTData.Name = "RTData"
        Me.RTData.Text = "Data"
        '
        'RGPivotOptionsDisplay
        '
        Me.RGPivotOptionsDisplay.Name = "RGPivotOptionsDisplay"
        Me.RGPivotOptionsDisplay.Text = "Display"
        '
        'RGPivotOptionsShowHide
        '
        Me.RGPivotOptionsShowHide.Name = "RGPivotOptionsShowHide"
        Me.RGPivotOptionsShowHide.Text = "Show/Hide"
        '
        'RGPivotDataGeneral
        '
        Me.RGPivotDataGeneral.Items.Add(Me.RSBConnectToCube)
        Me.RGPivotDataGeneral.Items.Add(Me.RBChangeDataSource)
        Me.RGPivotDataGeneral.Name = "RGPivotDataGeneral"
        Me.RGPivotDataGeneral.Text = "Pivot Data General"
        '
        'RibbonSeparator22
        '
        Me.RibbonSeparator22.Name = "RibbonSeparator22"
        '
        'RBChangeDataSource
        '
        Me.RBChangeDataSource.Name = "RBChangeDataSource"
        Me.RBChangeDataSource.Text = "Change Data Source"
        '
        'RGEditor
        '
        Me.RGEditor.Name = "RGEditor"
        Me.RGEditor.Text = "Editor"
        '
        'RGPivotOptionsGraph2D
        '
        Me.RGPivotOptionsGraph2D.Name = "RGPivotOptionsGraph2D"
        Me.RGPivotOptionsGraph2D.Text = "Pivot Options Graph 2D"
        '
        'RibbonSeparator8
        '
        Me.RibbonSeparator8.Name = "RibbonSeparator8"
        '
        'RSeparatorNew
        '
        Me.RSeparatorNew.Name = "RSeparatorNew"
        '
        'RGPivotDataView
        '
        Me.RGPivotDataView.Name = "RGPivotDataView"
        Me.RGPivotDataView.Text = "Pivot Data View"
        '
        'RibbonSeparator23
        '
        Me.RibbonSeparator23.Name = "RibbonSeparator23"
        '
        'RSCurrentReport1
        '
        Me.RSCurrentReport1.Name = "RSCurrentReport1"
        '
        'RSCurrentReport5
        '
        Me.RSCurrentReport5.Name = "RSCurrentReport5"
        '
        'RSCurrentReport2
        '
        Me.RSCurrentReport2.Name = "RSCurrentReport2"
        '
        'RGRepository
        '
        Me.RGRepository.Items.Add(Me.RBSolutions)
        Me.RGRepository.Items.Add(Me.RibbonSeparatorReportingServices)
        Me.RGRepository.Items.Add(Me.RBReportingServices)
        Me.RGRepository.Items.Add(Me.RSBCubeExplorer)
        Me.RGRepository.Items.Add(Me.RibbonSeparator56)
        Me.RGRepository.Items.Add(Me.RSBFilterExplorer)
        Me.RGRepository.Items.Add(Me.RBRepositoryConnect)
        Me.RGRepository.Items.Add(Me.RibbonSeparatorRepository)
        Me.RGRepository.Items.Add(Me.RBPowerPanelsRepository)
        Me.RGRepository.Items.Add(Me.RMPublish)
        Me.RGRepository.Items.Add(Me.RS9)
        Me.RGRepository.Items.Add(Me.RibbonSeparator7)
        Me.RGRepository.Items.Add(Me.RibbonSeparator10)
        Me.RGRepository.Items.Add(Me.RibbonSeparator2)
        Me.RGRepository.Items.Add(Me.RMExplorers)
        Me.RGRepository.Name = "RGRepository"
        Me.RGRepository.Text = "Repository"
        '
        'RBRepositoryConnect
        '
        Me.RBRepositoryConnect.Name = "RBRepositoryConnect"
        Me.RBRepositoryConnect.Text = "Repository Connect"
        '
        'RibbonSeparatorRepository
        '
        Me.RibbonSeparatorRepository.Name = "RibbonSeparatorRepository"
        '
        'RBPowerPanelsRepository
        '
        Me.RBPowerPanelsRepository.Name = "RBPowerPanelsRepository"
        Me.RBPowerPanelsRepository.Text = "Power Panels Repository"
        '
        'RMPublish
        '
        Me.RMPublish.Items.Add(Me.RBPublishPowerPanelsRepository)
        Me.RMPublish.Name = "RMPublish"
        Me.RMPublish.Text = "Publish"
        '
        'RBPublishPowerPanelsRepository
        '
        Me.RBPublishPowerPanelsRepository.Name = "RBPublishPowerPanelsRepository"
        Me.RBPublishPowerPanelsRepository.Text = "Publish Power Panels Repository"
        '
        'RS9
        '
        Me.RS9.Name = "RS9"
        '
        'RBSaveAsPowerPanels
        '
        Me.RBSaveAsPowerPanels.Name = "RBSaveAsPowerPanels"
        Me.RBSaveAsPowerPanels.Text = "Save As Power Panels"
        '
        'SplitterMain
        '
        Me.SplitterMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.SplitterMain.Location = New System.Drawing.Point(250, 152)
        Me.SplitterMain.Size = New System.Drawing.Size(3, 559)
        Me.SplitterMain.TabIndex = 3
        Me.SplitterMain.TabStop = False
        Me.SplitterMain.Name = "SplitterMain"
        Me.SplitterMain.Text = "Splitter Main"
        '
        'C1PanelSolutions
        '
        Me.C1PanelSolutions.Controls.Add(Me.C1NavBarHorizontalRule1)
        Me.C1PanelSolutions.ID = 0
        Me.C1PanelSolutions.Text = "Solutions"
        Me.C1PanelSolutions.Button.Text = "Solutions"
        Me.C1PanelSolutions.Name = "C1PanelSolutions"
        '
        'C1NavBarHorizontalRule1
        '
        Me.C1NavBarHorizontalRule1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1NavBarHorizontalRule1.Name = "C1NavBarHorizontalRule1"
        Me.C1NavBarHorizontalRule1.Text = "Nav Bar Horizontal Rule"
        '
        'C1PanelReportingServices
        '
        Me.C1PanelReportingServices.Controls.Add(Me.C1NavBarHorizontalRule2)
        Me.C1PanelReportingServices.ID = 1
        Me.C1PanelReportingServices.Text = "Report Servers"
        Me.C1PanelReportingServices.Button.Text = "Report Servers"
        Me.C1PanelReportingServices.Name = "C1PanelReportingServices"
        '
        'C1PanelRepository
        '
        Me.C1PanelRepository.Controls.Add(Me.C1NavBarHorizontalRule3)
        Me.C1PanelRepository.ID = 2
        Me.C1PanelRepository.Text = "Repositories"
        Me.C1PanelRepository.Button.Text = "Repositories"
        Me.C1PanelRepository.Name = "C1PanelRepository"
        '
        'C1NavBarHorizontalRule2
        '
        Me.C1NavBarHorizontalRule2.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1NavBarHorizontalRule2.Name = "C1NavBarHorizontalRule2"
        Me.C1NavBarHorizontalRule2.Text = "Nav Bar Horizontal Rule"
        '
        'C1NavBarHorizontalRule3
        '
        Me.C1NavBarHorizontalRule3.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1NavBarHorizontalRule3.Name = "C1NavBarHorizontalRule3"
        Me.C1NavBarHorizontalRule3.Text = "Nav Bar Horizontal Rule"
        '
        'ObjectExplorer
        '
        Me.ObjectExplorer.Controls.Add(Me.C1PanelSolutions)
        Me.ObjectExplorer.Controls.Add(Me.C1PanelReportingServices)
        Me.ObjectExplorer.Controls.Add(Me.C1PanelRepository)
        Me.ObjectExplorer.AllowCollapse = True
        Me.ObjectExplorer.Dock = System.Windows.Forms.DockStyle.Left
        Me.ObjectExplorer.Location = New System.Drawing.Point(0, 152)
        Me.ObjectExplorer.Size = New System.Drawing.Size(250, 559)
        Me.ObjectExplorer.TabIndex = 2
        Me.ObjectExplorer.Name = "ObjectExplorer"
        Me.ObjectExplorer.Text = "Object Explorer"
        '
        'RCBWindowAllowCascading
        '
        Me.RCBWindowAllowCascading.Name = "RCBWindowAllowCascading"
        Me.RCBWindowAllowCascading.Text = "Window Allow Cascading"
        '
        'RibbonSeparator7
        '
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
        '
        'RBSaveAsMSReport
        '
        Me.RBSaveAsMSReport.Name = "RBSaveAsMSReport"
        Me.RBSaveAsMSReport.Text = "Save As MS Report"
        '
        'RSeparatorMDXBuilder
        '
        Me.RSeparatorMDXBuilder.Name = "RSeparatorMDXBuilder"
        '
        'RBMDXBuilder
        '
        Me.RBMDXBuilder.Name = "RBMDXBuilder"
        Me.RBMDXBuilder.Text = "MDX Builder"
        '
        'RMExceptionsView
        '
        Me.RMExceptionsView.Name = "RMExceptionsView"
        Me.RMExceptionsView.Text = "View"
        '
        'RLPrintDescription
        '
        Me.RLPrintDescription.Name = "RLPrintDescription"
        Me.RLPrintDescription.Text = "Print Description"
        '
        'RBHelpFAQ
        '
        Me.RBHelpFAQ.Name = "RBHelpFAQ"
        Me.RBHelpFAQ.Text = "Help FAQ"
        '
        'RBHelpSupport
        '
        Me.RBHelpSupport.Name = "RBHelpSupport"
        Me.RBHelpSupport.Text = "Help Support"
        '
        'RibbonSeparator10
        '
        Me.RibbonSeparator10.Name = "RibbonSeparator10"
        '
        'RBActivatePowerPanel
        '
        Me.RBActivatePowerPanel.Name = "RBActivatePowerPanel"
        Me.RBActivatePowerPanel.Text = "Activate Power Panel"
        '
        'RLActivation
        '
        Me.RLActivation.Name = "RLActivation"
        Me.RLActivation.Text = "Activation"
        '
        'RBHelpVideos
        '
        Me.RBHelpVideos.Name = "RBHelpVideos"
        Me.RBHelpVideos.Text = "Help Videos"
        '
        'RBHelpPictures
        '
        Me.RBHelpPictures.Name = "RBHelpPictures"
        Me.RBHelpPictures.Text = "Help Pictures"
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'RSBPivotGraph3D
        '
        Me.RSBPivotGraph3D.Name = "RSBPivotGraph3D"
        Me.RSBPivotGraph3D.Text = "Pivot Graph 3D"
        '
        'RBGraphOptions
        '
        Me.RBGraphOptions.Name = "RBGraphOptions"
        Me.RBGraphOptions.Text = "Graph Options"
        '
        'RTGraph3D
        '
        Me.RTGraph3D.Groups.Add(Me.RGGraph3DType)
        Me.RTGraph3D.Groups.Add(Me.RGGraph3DSettings)
        Me.RTGraph3D.Groups.Add(Me.RGGraph3DProjections)
        Me.RTGraph3D.Groups.Add(Me.RGGraph3DAxis)
        Me.RTGraph3D.Name = "RTGraph3D"
        Me.RTGraph3D.Text = "Graph 3D"
        '
        'RGGraph3DType
        '
        Me.RGGraph3DType.Items.Add(Me.RBGraph3DTypeBar)
        Me.RGGraph3DType.Items.Add(Me.RBGraph3DTypeScatter)
        Me.RGGraph3DType.Items.Add(Me.RBGraph3DTypeSurface)
        Me.RGGraph3DType.Name = "RGGraph3DType"
        Me.RGGraph3DType.Text = "Graph 3D Type"
        '
        'RGGraph3DSettings
        '
        Me.RGGraph3DSettings.Name = "RGGraph3DSettings"
        Me.RGGraph3DSettings.Text = "Graph 3D Settings"
        '
        'RGGraph3DProjections
        '
        Me.RGGraph3DProjections.Name = "RGGraph3DProjections"
        Me.RGGraph3DProjections.Text = "Graph 3D Projections"
        '
        'RGGraph3DAxis
        '
        Me.RGGraph3DAxis.Items.Add(Me.RBGraph3DAxisXRotated)
        Me.RGGraph3DAxis.Name = "RGGraph3DAxis"
        Me.RGGraph3DAxis.Text = "Graph 3D Axis"
        '
        'RTSparkline
        '
        Me.RTSparkline.Groups.Add(Me.RGSparklinePivotTable)
        Me.RTSparkline.Groups.Add(Me.RGSparklineType)
        Me.RTSparkline.Groups.Add(Me.RGSparklineShow)
        Me.RTSparkline.Groups.Add(Me.RGSparklineColors)
        Me.RTSparkline.Groups.Add(Me.RGStartMemberData)
        Me.RTSparkline.Groups.Add(Me.RGEndMemberData)
        Me.RTSparkline.Groups.Add(Me.RGGraphGroup)
        Me.RTSparkline.Groups.Add(Me.RGSparklineRankTrend)
        Me.RTSparkline.Name = "RTSparkline"
        Me.RTSparkline.Text = "Sparkline"
        '
        'RGSparklinePivotTable
        '
        Me.RGSparklinePivotTable.Name = "RGSparklinePivotTable"
        Me.RGSparklinePivotTable.Text = "Sparkline Pivot Table"
        '
        'RGSparklineType
        '
        Me.RGSparklineType.Name = "RGSparklineType"
        Me.RGSparklineType.Text = "Sparkline Type"
        '
        'RGSparklineShow
        '
        Me.RGSparklineShow.Name = "RGSparklineShow"
        Me.RGSparklineShow.Text = "Sparkline Show"
        '
        'RGSparklineColors
        '
        Me.RGSparklineColors.Name = "RGSparklineColors"
        Me.RGSparklineColors.Text = "Sparkline Colors"
        '
        'RGStartMemberData
        '
        Me.RGStartMemberData.Name = "RGStartMemberData"
        Me.RGStartMemberData.Text = "Start Member Data"
        '
        'RGEndMemberData
        '
        Me.RGEndMemberData.Name = "RGEndMemberData"
        Me.RGEndMemberData.Text = "End Member Data"
        '
        'RGGraphGroup
        '
        Me.RGGraphGroup.Name = "RGGraphGroup"
        Me.RGGraphGroup.Text = "Graph Group"
        '
        'RCTSparkline
        '
        Me.RCTSparkline.Tabs.Add(Me.RTSparkline)
        Me.RCTSparkline.Name = "RCTSparkline"
        Me.RCTSparkline.Text = "Sparkline"
        '
        'RGSparklineRankTrend
        '
        Me.RGSparklineRankTrend.Name = "RGSparklineRankTrend"
        Me.RGSparklineRankTrend.Text = "Sparkline Rank Trend"
        '
        'RBGraphSelectedArea
        '
        Me.RBGraphSelectedArea.Name = "RBGraphSelectedArea"
        Me.RBGraphSelectedArea.Text = "Graph Selected Area"
        '
        'RBGraphDataSeries
        '
        Me.RBGraphDataSeries.Name = "RBGraphDataSeries"
        Me.RBGraphDataSeries.Text = "Graph Data Series"
        '
        'RGPivotDataSubcube
        '
        Me.RGPivotDataSubcube.Name = "RGPivotDataSubcube"
        Me.RGPivotDataSubcube.Text = "Pivot Data Subcube"
        '
        'RGSnapshotCalculations
        '
        Me.RGSnapshotCalculations.Name = "RGSnapshotCalculations"
        Me.RGSnapshotCalculations.Text = "Snapshot Calculations"
        '
        'RGSnapshotColors
        '
        Me.RGSnapshotColors.Name = "RGSnapshotColors"
        Me.RGSnapshotColors.Text = "Snapshot Colors"
        '
        'RGSnapshotIconSets
        '
        Me.RGSnapshotIconSets.Name = "RGSnapshotIconSets"
        Me.RGSnapshotIconSets.Text = "Snapshot Icon Sets"
        '
        'RGSnapshotView
        '
        Me.RGSnapshotView.Name = "RGSnapshotView"
        Me.RGSnapshotView.Text = "Snapshot View"
        '
        'RMExplorers
        '
        Me.RMExplorers.Name = "RMExplorers"
        Me.RMExplorers.Text = "Explorers"
        '
        'RCTSnapshot
        '
        Me.RCTSnapshot.Tabs.Add(Me.RTSnapshot)
        Me.RCTSnapshot.Name = "RCTSnapshot"
        Me.RCTSnapshot.Text = "Snapshot"
        '
        'RTSnapshot
        '
        Me.RTSnapshot.Groups.Add(Me.RGSnapshotCalculations)
        Me.RTSnapshot.Groups.Add(Me.RGSnapshotColors)
        Me.RTSnapshot.Groups.Add(Me.RGSnapshotIconSets)
        Me.RTSnapshot.Groups.Add(Me.RGSnapshotView)
        Me.RTSnapshot.Name = "RTSnapshot"
        Me.RTSnapshot.Text = "Snapshot"
        '
        'RTBParameter
        '
        Me.RTBParameter.Items.Add(Me.RLParameters)
        Me.RTBParameter.Items.Add(Me.RMParameters)
        Me.RTBParameter.Items.Add(Me.RTGParameters)
        Me.RTBParameter.Name = "RTBParameter"
        '
        'RLParameters
        '
        Me.RLParameters.Name = "RLParameters"
        Me.RLParameters.Text = "Parameters"
        '
        'RMParameters
        '
        Me.RMParameters.Name = "RMParameters"
        Me.RMParameters.Text = "Mean"
        '
        'RTGParameters
        '
        Me.RTGParameters.Name = "RTGParameters"
        '
        'RBParameters_Mean
        '
        Me.RBParameters_Mean.Name = "RBParameters_Mean"
        Me.RBParameters_Mean.Text = "Mean"
        '
        'RBParameters_Median
        '
        Me.RBParameters_Median.Name = "RBParameters_Median"
        Me.RBParameters_Median.Text = "Median"
        '
        'RBParameters_0315_Average
        '
        Me.RBParameters_0315_Average.Name = "RBParameters_0315_Average"
        Me.RBParameters_0315_Average.Text = "0.315 average"
        '
        'RBParameters_1685_Average
        '
        Me.RBParameters_1685_Average.Name = "RBParameters_1685_Average"
        Me.RBParameters_1685_Average.Text = "1.685 average"
        '
        'RBParameters_005_Average
        '
        Me.RBParameters_005_Average.Name = "RBParameters_005_Average"
        Me.RBParameters_005_Average.Text = "0.05 average"
        '
        'RBParameters_195Average
        '
        Me.RBParameters_195Average.Name = "RBParameters_195Average"
        Me.RBParameters_195Average.Text = "1.95 average"
        '
        'RBParameters_Average_STdDev
        '
        Me.RBParameters_Average_STdDev.Name = "RBParameters_Average_STdDev"
        Me.RBParameters_Average_STdDev.Text = "Average - StdDev"
        '
        'RBParameters_Average_And_StdDev
        '
        Me.RBParameters_Average_And_StdDev.Name = "RBParameters_Average_And_StdDev"
        Me.RBParameters_Average_And_StdDev.Text = "Average + StdDev"
        '
        'RBParameters_Average_3_StdDev
        '
        Me.RBParameters_Average_3_StdDev.Name = "RBParameters_Average_3_StdDev"
        Me.RBParameters_Average_3_StdDev.Text = "Average - 3 StdDev"
        '
        'RBParameters_Average_And_3_StdDev
        '
        Me.RBParameters_Average_And_3_StdDev.Name = "RBParameters_Average_And_3_StdDev"
        Me.RBParameters_Average_And_3_StdDev.Text = "Average + 3 StdDev"
        '
        'RBParameters_20_Maximum
        '
        Me.RBParameters_20_Maximum.Name = "RBParameters_20_Maximum"
        Me.RBParameters_20_Maximum.Text = "20% maximum"
        '
        'RBParameters_40_Maximum
        '
        Me.RBParameters_40_Maximum.Name = "RBParameters_40_Maximum"
        Me.RBParameters_40_Maximum.Text = "40% maximum"
        '
        'RBParameters_60_Maximum
        '
        Me.RBParameters_60_Maximum.Name = "RBParameters_60_Maximum"
        Me.RBParameters_60_Maximum.Text = "60% maximum"
        '
        'RBParameters_80_Maximum
        '
        Me.RBParameters_80_Maximum.Name = "RBParameters_80_Maximum"
        Me.RBParameters_80_Maximum.Text = "80% maximum"
        '
        'RTBReferenceColor
        '
        Me.RTBReferenceColor.Name = "RTBReferenceColor"
        '
        'RLReferenceColor
        '
        Me.RLReferenceColor.Name = "RLReferenceColor"
        Me.RLReferenceColor.Text = "Color"
        '
        'RCPReferenceColor
        '
        Me.RCPReferenceColor.Name = "RCPReferenceColor"
        Me.RCPReferenceColor.Text = "Reference Color"
        '
        'RLHeaderCompass
        '
        Me.RLHeaderCompass.Name = "RLHeaderCompass"
        Me.RLHeaderCompass.Text = "Compass"
        '
        'RLHeaderMore
        '
        Me.RLHeaderMore.Name = "RLHeaderMore"
        Me.RLHeaderMore.Text = "More"
        '
        'RLFooterCompass
        '
        Me.RLFooterCompass.Name = "RLFooterCompass"
        Me.RLFooterCompass.Text = "Compass"
        '
        'RLFooterMore
        '
        Me.RLFooterMore.Name = "RLFooterMore"
        Me.RLFooterMore.Text = "More"
        '
        'RBHeaderStyle
        '
        Me.RBHeaderStyle.Name = "RBHeaderStyle"
        Me.RBHeaderStyle.Text = "Style..."
        '
        'RBFooterStyle
        '
        Me.RBFooterStyle.Name = "RBFooterStyle"
        Me.RBFooterStyle.Text = "Style..."
        '
        'RTBHeaderVisible
        '
        Me.RTBHeaderVisible.Name = "RTBHeaderVisible"
        Me.RTBHeaderVisible.Text = "Header Visible"
        '
        'RTBHeaderCompassNorth
        '
        Me.RTBHeaderCompassNorth.Name = "RTBHeaderCompassNorth"
        Me.RTBHeaderCompassNorth.Text = "North"
        '
        'RTBHeaderCompassSouth
        '
        Me.RTBHeaderCompassSouth.Name = "RTBHeaderCompassSouth"
        Me.RTBHeaderCompassSouth.Text = "South"
        '
        'RTBHeaderCompassEast
        '
        Me.RTBHeaderCompassEast.Name = "RTBHeaderCompassEast"
        Me.RTBHeaderCompassEast.Text = "East"
        '
        'RTBHeaderCompassWest
        '
        Me.RTBHeaderCompassWest.Name = "RTBHeaderCompassWest"
        Me.RTBHeaderCompassWest.Text = "West"
        '
        'RTBFooterVisible
        '
        Me.RTBFooterVisible.Name = "RTBFooterVisible"
        Me.RTBFooterVisible.Text = "Footer Visible"
        '
        'RTBFooterCompassNorth
        '
        Me.RTBFooterCompassNorth.Name = "RTBFooterCompassNorth"
        Me.RTBFooterCompassNorth.Text = "North"
        '
        'RTBFooterCompassSouth
        '
        Me.RTBFooterCompassSouth.Name = "RTBFooterCompassSouth"
        Me.RTBFooterCompassSouth.Text = "South"
        '
        'RTBFooterCompassEast
        '
        Me.RTBFooterCompassEast.Name = "RTBFooterCompassEast"
        Me.RTBFooterCompassEast.Text = "East"
        '
        'RTBFooterCompassWest
        '
        Me.RTBFooterCompassWest.Name = "RTBFooterCompassWest"
        Me.RTBFooterCompassWest.Text = "West"
        '
        'RBGraph3DAxisXRotated
        '
        Me.RBGraph3DAxisXRotated.Name = "RBGraph3DAxisXRotated"
        Me.RBGraph3DAxisXRotated.Text = "Graph 3D Axis X Rotated"
        '
        'RNBVisualEffectsStauration
        '
        Me.RNBVisualEffectsStauration.Name = "RNBVisualEffectsStauration"
        '
        'RNBVisualEffectsHueshift
        '
        Me.RNBVisualEffectsHueshift.Name = "RNBVisualEffectsHueshift"
        '
        'RNBVisualEffectsAngle
        '
        Me.RNBVisualEffectsAngle.Name = "RNBVisualEffectsAngle"
        '
        'RNBVisualEffectsRounding
        '
        Me.RNBVisualEffectsRounding.Name = "RNBVisualEffectsRounding"
        '
        'RNBVisualEffectsWidth
        '
        Me.RNBVisualEffectsWidth.Name = "RNBVisualEffectsWidth"
        '
        'RNBVisualEffectsOffset
        '
        Me.RNBVisualEffectsOffset.Name = "RNBVisualEffectsOffset"
        '
        'RCBVisualEffectsSoft
        '
        Me.RCBVisualEffectsSoft.Name = "RCBVisualEffectsSoft"
        Me.RCBVisualEffectsSoft.Text = "Visual Effects Soft"
        '
        'RNBVisualEffectsTransparency
        '
        Me.RNBVisualEffectsTransparency.Name = "RNBVisualEffectsTransparency"
        '
        'RNBVisualEffectsFocus
        '
        Me.RNBVisualEffectsFocus.Name = "RNBVisualEffectsFocus"
        '
        'RNBVisualEffectsIntensity
        '
        Me.RNBVisualEffectsIntensity.Name = "RNBVisualEffectsIntensity"
        '
        'RNBVisualEffectsScale
        '
        Me.RNBVisualEffectsScale.Name = "RNBVisualEffectsScale"
        '
        'RNBVisualEffectsShift
        '
        Me.RNBVisualEffectsShift.Name = "RNBVisualEffectsShift"
        '
        'RNBVisualEffectsSize
        '
        Me.RNBVisualEffectsSize.Name = "RNBVisualEffectsSize"
        '
        'RTBVisualEffectsGradientSimple
        '
        Me.RTBVisualEffectsGradientSimple.Name = "RTBVisualEffectsGradientSimple"
        Me.RTBVisualEffectsGradientSimple.Text = "Visual Effects Gradient Simple"
        '
        'RTBVisualEffectsGradientTriangle
        '
        Me.RTBVisualEffectsGradientTriangle.Name = "RTBVisualEffectsGradientTriangle"
        Me.RTBVisualEffectsGradientTriangle.Text = "Visual Effects Gradient Triangle"
        '
        'RTBVisualEffectsGradientSigmeBell
        '
        Me.RTBVisualEffectsGradientSigmeBell.Name = "RTBVisualEffectsGradientSigmeBell"
        Me.RTBVisualEffectsGradientSigmeBell.Text = "Visual Effects Gradient Sigme Bell"
        '
        'RTBVisualEffectsShapeRectangle
        '
        Me.RTBVisualEffectsShapeRectangle.Name = "RTBVisualEffectsShapeRectangle"
        Me.RTBVisualEffectsShapeRectangle.Text = "Visual Effects Shape Rectangle"
        '
        'RTBVisualEffectsShapeEllipse
        '
        Me.RTBVisualEffectsShapeEllipse.Name = "RTBVisualEffectsShapeEllipse"
        Me.RTBVisualEffectsShapeEllipse.Text = "Visual Effects Shape Ellipse"
        '
        'RNBGraph2DDepth
        '
        Me.RNBGraph2DDepth.Name = "RNBGraph2DDepth"
        '
        'RNBGraph2DElevation
        '
        Me.RNBGraph2DElevation.Name = "RNBGraph2DElevation"
        '
        'RNBGraph2DRotation
        '
        Me.RNBGraph2DRotation.Name = "RNBGraph2DRotation"
        '
        'RNBGraph2DAlpha
        '
        Me.RNBGraph2DAlpha.Name = "RNBGraph2DAlpha"
        '
        'RCBVisualEffectsEnable
        '
        Me.RCBVisualEffectsEnable.Name = "RCBVisualEffectsEnable"
        Me.RCBVisualEffectsEnable.Text = "Visual Effects Enable"
        '
        'RNBVisualEffectsBrightness
        '
        Me.RNBVisualEffectsBrightness.Name = "RNBVisualEffectsBrightness"
        '
        'RTBVisualEffectsShapeEdge
        '
        Me.RTBVisualEffectsShapeEdge.Name = "RTBVisualEffectsShapeEdge"
        Me.RTBVisualEffectsShapeEdge.Text = "Visual Effects Shape Edge"
        '
        'RBGraph3DTypeBar
        '
        Me.RBGraph3DTypeBar.Name = "RBGraph3DTypeBar"
        Me.RBGraph3DTypeBar.Text = "Bar"
        '
        'RBGraph3DTypeScatter
        '
        Me.RBGraph3DTypeScatter.Name = "RBGraph3DTypeScatter"
        Me.RBGraph3DTypeScatter.Text = "Scatter"
        '
        'RBGraph3DTypeSurface
        '
        Me.RBGraph3DTypeSurface.Name = "RBGraph3DTypeSurface"
        Me.RBGraph3DTypeSurface.Text = "Surface"
        '
        'MenuCopy
        '
        Me.MenuCopy.Name = "MenuCopy"
        Me.MenuCopy.Text = "Copy"
        '
        'MenuPaste
        '
        Me.MenuPaste.Name = "MenuPaste"
        Me.MenuPaste.Text = "Paste"
        '
        'MenuPivotGraph
        '
        Me.MenuPivotGraph.Name = "MenuPivotGraph"
        Me.MenuPivotGraph.Text = "Pivot Graph"
        '
        'MenuPivotGraph3D
        '
        Me.MenuPivotGraph3D.Name = "MenuPivotGraph3D"
        Me.MenuPivotGraph3D.Text = "Pivot Graph 3D"
        '
        'MenuEdit
        '
        Me.MenuEdit.Name = "MenuEdit"
        Me.MenuEdit.Text = "Edit"
        '
        'MenuClear
        '
        Me.MenuClear.Name = "MenuClear"
        Me.MenuClear.Text = "Clear"
        '
        'PowerPanels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.DockingTabFill)
        Me.Controls.Add(Me.SplitterMain)
        Me.Controls.Add(Me.ObjectExplorer)
        Me.Controls.Add(Me.CommandDockRight)
        Me.Controls.Add(Me.CVSTatusBar)
        Me.Controls.Add(Me.CPRibbon)
        Me.AllowDrop = True
        Me.Name = "PowerPanels"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PowerPanels"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        CType(Me.CPRibbon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockingTabFill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectExplorer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockRight.ResumeLayout(False)
        Me.DockingTabRight.ResumeLayout(False)
        Me.DockingTabFill.ResumeLayout(False)
        Me.C1PanelSolutions.ResumeLayout(False)
        Me.C1PanelReportingServices.ResumeLayout(False)
        Me.C1PanelRepository.ResumeLayout(False)
        Me.ObjectExplorer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
        '
        'Handlers
        '
        AddHandler Me.RCBFontNames.SelectedIndexChanged, AddressOf Me.OnRCBFontNamesChanged
        AddHandler Me.RCBFontSize.SelectedIndexChanged, AddressOf Me.OnRCBFontNamesChanged
        AddHandler Me.RBBold.Click, AddressOf Me.OnRBBoldItalicUnderline
        AddHandler Me.RBItalic.Click, AddressOf Me.OnRBBoldItalicUnderline
        AddHandler Me.RBUnderline.Click, AddressOf Me.OnRBBoldItalicUnderline
        AddHandler Me.RTBTextEffectFlat.Click, AddressOf Me.OnRTBTextEffects
        AddHandler Me.RTBTextEffectInset.Click, AddressOf Me.OnRTBTextEffects
        AddHandler Me.RTBTextEffectRaised.Click, AddressOf Me.OnRTBTextEffects
        AddHandler Me.RBForeColor.SelectedColorChanged, AddressOf Me.OnRBForeColorChanged
        AddHandler Me.RBBackColor.SelectedColorChanged, AddressOf Me.OnRBForeColorChanged
        AddHandler Me.RTBTop.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBMiddle.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBBottom.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBNear.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBCenter.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBFar.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RBActivatePowerPanel.Click, AddressOf Me.RBActivatePowerPanel_Click
        AddHandler Me.ObjectExplorer.CollapseButtonClick, AddressOf Me.ObjectExplorer_CollapseButtonClick
        AddHandler Me.DragDrop, AddressOf Me.OnMeDragDrop
        AddHandler Me.DragOver, AddressOf Me.OnMeDragOver
        AddHandler Me.Shown, AddressOf Me.OnMeShown
        AddHandler Me.Closing, AddressOf Me.OnMeClosing
        AddHandler Me.RBSaveAsExcel.Click, AddressOf Me.OnRBExportToExcel
        AddHandler Me.RBSaveAsMSReport.Click, AddressOf Me.OnRBSaveAsMSReport
        AddHandler Me.RBSendMailNative.Click, AddressOf Me.OnRBSendMailNative
        AddHandler Me.RBSendMailExcel.Click, AddressOf Me.OnRBSendMailExcel
        AddHandler Me.RBSave.Click, AddressOf Me.OnRBSave
        AddHandler Me.RBOpenPowerPanelObject.Click, AddressOf Me.OnRBOpenPowerPanelObject
        AddHandler Me.RBSaveAs.Click, AddressOf Me.OnRBSaveAS
        AddHandler Me.RBCloseActiveDocument.Click, AddressOf Me.OnRBCloseActiveDocument
        AddHandler Me.RBCloseAllDocuments.Click, AddressOf Me.OnRBCloseAllDocuments
        AddHandler Me.RBAppExit.Click, AddressOf Me.OnRBApplicationExit
        AddHandler Me.RSBNewDashboard.Click, AddressOf Me.OnRSBNewDashboard
        AddHandler Me.RSBNewDashboard1.Click, AddressOf Me.OnRSBNewDashboard
        AddHandler Me.RBNewAnalysisSegmentation.Click, AddressOf Me.OnRBNewAnalysisSegmentation
        AddHandler Me.RBNewAnalysisRank.Click, AddressOf Me.OnRBNewAnalysisRank
        AddHandler Me.RBNewReportOlap.Click, AddressOf Me.OnRBNewReportOlap
        AddHandler Me.RBNewReportOlap1.Click, AddressOf Me.OnRBNewReportOlap
        AddHandler Me.RBNewReportMDXEditor.Click, AddressOf Me.OnRBNewReportMDXEditor
        AddHandler Me.RBNewSolution.Click, AddressOf Me.OnRBNewSolution
        AddHandler Me.RBOpenSolution.Click, AddressOf Me.OnRBOpenSolution
        AddHandler Me.RBHistoryFirst.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBHistoryPrevious.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBHistoryNext.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBHistoryLast.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBNewSheetSingle.Click, AddressOf Me.OnRBNewSheetSingle
        AddHandler Me.RBDeleteActiveSheet.Click, AddressOf Me.OnRLDeleteActiveSheet
        AddHandler Me.RBDeleteNonActiveSheet.Click, AddressOf Me.OnRLDeleteNonActiveSheet
        AddHandler Me.RBDuplicateSheet.Click, AddressOf Me.OnRBDuplicateSheet
        AddHandler Me.RBWindowChangeOrientation.Click, AddressOf Me.OnRBWindowChangeOrientation
        AddHandler Me.RBWindowNewGroup.Click, AddressOf Me.OnRBWindowNewGroup
        AddHandler Me.RBWindowNewPanel.Click, AddressOf Me.OnRBWindowNewPanel
        AddHandler Me.RBWindowRemoveGroup.Click, AddressOf Me.OnRBWindowRemoveGroup
        AddHandler Me.RBWindowRemovePanel.Click, AddressOf Me.OnRBWindowRemovePanel
        AddHandler Me.RSBNewWindow.Click, AddressOf Me.OnRSBNewWindow
        AddHandler Me.RBNewWindowActiveReport.Click, AddressOf Me.OnRSBNewWindow
        AddHandler Me.RBNewWindowActivePanel.Click, AddressOf Me.OnRBNewWindowActivePanel
        AddHandler Me.RBNewWindowActiveSheet.Click, AddressOf Me.OnRBNewWindowActiveSheet
        AddHandler Me.RCBWindowAllowCascading.Click, AddressOf Me.OnRCBWindowAllowCascading
        AddHandler Me.RSBRefresh.Click, AddressOf Me.OnRSBRefresh
        AddHandler Me.RBRefreshDocument.Click, AddressOf Me.OnRSBRefresh
        AddHandler Me.RBRefreshSheet.Click, AddressOf Me.OnRSBRefresh
        AddHandler Me.RBRefreshPanel.Click, AddressOf Me.OnRSBRefresh
        AddHandler Me.RBShowComments.Click, AddressOf Me.OnRBShowComments
        AddHandler Me.RBSolutions.Click, AddressOf Me.OnRBSolutionsExplorer
        AddHandler Me.RBReportingServices.Click, AddressOf Me.OnRBReportingServicesExplorer
        AddHandler Me.RBRenamePanel.Click, AddressOf Me.OnRename
        AddHandler Me.RBRenameSheet.Click, AddressOf Me.OnRename
        AddHandler Me.RBCopyPanel.Click, AddressOf Me.OnRBCopyPanel
        AddHandler Me.RBCopyPanelMembers.Click, AddressOf Me.OnRBCopyPanelMembers
        AddHandler Me.RSBConnectToCube.Click, AddressOf Me.OnRSBConnectToCube
        AddHandler Me.RSBStartPage.Click, AddressOf Me.OnRBStartPage
        AddHandler Me.RBStartPageAddReportGroup.Click, AddressOf Me.OnRBStartPageAddReportGroup
        AddHandler Me.RBStartPageNodeSizeSmall.Click, AddressOf Me.OnRBStartPageNodeSize
        AddHandler Me.RBStartPageNodeSizeMedium.Click, AddressOf Me.OnRBStartPageNodeSize
        AddHandler Me.RBStartPageNodeSizeLarge.Click, AddressOf Me.OnRBStartPageNodeSize
        AddHandler Me.RBStartPageOptions.Click, AddressOf Me.RGStartPage_DialogLauncherClick
        AddHandler Me.DockingTabFill.SelectedIndexChanged, AddressOf Me.DockingTabFill_SelectedIndexChanged
        AddHandler Me.DockingTabFill.TabPageClosing, AddressOf Me.DockingTabFill_TabPageClosing
        AddHandler Me.DockingTabRight.SelectedIndexChanged, AddressOf Me.DockingTabRight_SelectedIndexChanged
        AddHandler Me.DockingTabRight.TabPageClosed, AddressOf Me.DockingTabRight_TabPageClosed
        AddHandler Me.DockingTabRight.TabPageClosing, AddressOf Me.DockingTabRight_TabPageClosing
        AddHandler Me.RBAppOptions.Click, AddressOf Me.RBAppOptions_Click
        AddHandler Me.RBHelpPowerPanelsOnWeb.Click, AddressOf Me.OnHelpMenus
        AddHandler Me.RBHelpFAQ.Click, AddressOf Me.OnHelpMenus
        AddHandler Me.RBHelpSupport.Click, AddressOf Me.OnHelpMenus
        AddHandler Me.RBHelpVideos.Click, AddressOf Me.OnHelpMenus
        AddHandler Me.RBHelpPictures.Click, AddressOf Me.OnHelpMenus
        AddHandler Me.RBHelpAbout.Click, AddressOf Me.OnHelpMenus
        AddHandler Me.RBParameters_Mean.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Median.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_0315_Average.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_1685_Average.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_005_Average.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_195Average.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_STdDev.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_And_StdDev.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_3_StdDev.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_And_3_StdDev.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_20_Maximum.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_40_Maximum.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_60_Maximum.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_80_Maximum.Click, AddressOf Me.OnDistrbutionParametersChanged
        AddHandler Me.RCPReferenceColor.SelectedColorChanged, AddressOf Me.OnReferenceColorChanged
        AddHandler Me.RBGraphReset.Click, AddressOf Me.OnRBGraphReset
        AddHandler Me.RTBGraph2DHeader.TextChanged, AddressOf Me.OnRTBHeaderFooterTextChanged
        AddHandler Me.RTBGraph2DFooter.TextChanged, AddressOf Me.OnRTBHeaderFooterTextChanged
        AddHandler Me.RCBVisualEffectsEnable.Click, AddressOf Me.OnRCBVisualEffectsEnable
        AddHandler Me.RNBVisualEffectsBrightness.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        AddHandler Me.RGGraphChartArea.DialogLauncherClick, AddressOf Me.RGGraphChartArea_DialogLauncherClick
        AddHandler Me.RGGraph3DSettings.DialogLauncherClick, AddressOf Me.RGGraph3DSettings_DialogLauncherClick
        AddHandler Me.MenuCopy.Click, AddressOf Me.OnMenuCopy
        AddHandler Me.MenuClear.Click, AddressOf Me.OnMenuClear
        AddHandler Me.RBPrintPrint.Click, AddressOf Me.OnMenuPrint
        AddHandler Me.RBPrintPreview.Click, AddressOf Me.OnMenuPrintPreview
        AddHandler Me.RBPageSetup.Click, AddressOf Me.OnMenuPageSetup
        AddHandler Me.RBPrintDocument.Click, AddressOf Me.OnMenuPrintDocument
        AddHandler Me.RBPortrait.Click, AddressOf Me.OnRBOrientation
        AddHandler Me.RBLandscape.Click, AddressOf Me.OnRBOrientation
        AddHandler Me.RSBPivotGraph2D.Click, AddressOf Me.OnRSBPivotGraph2D
        AddHandler Me.RBPivotOptions.Click, AddressOf Me.RSBPivotOptions_Click
        AddHandler Me.RBPivotSwapAxis.Click, AddressOf Me.OnRBSwapAxis
        AddHandler Me.RSBFind.Click, AddressOf Me.OnFind
        AddHandler Me.RBChangeDataSource.Click, AddressOf Me.OnChangeDataSource
        AddHandler Me.RBMDXBuilder.Click, AddressOf Me.OnRBMDXBuilder
        AddHandler Me.RSBFilterExplorer.Click, AddressOf Me.OnFilterExplorer
        AddHandler Me.RSBCubeExplorer.Click, AddressOf Me.OnCubeExplorer
        AddHandler Me.RBPublishPowerPanelsRepository.Click, AddressOf Me.OnPublishPowerPanelsRepository
        AddHandler Me.RBRepositoryConnect.Click, AddressOf Me.RBRepositoryConnect_Click
        AddHandler Me.RBParameterCreate.Click, AddressOf Me.OnMenuCreateParameter
        AddHandler Me.RBGraph3DTypeBar.Click, AddressOf Me.OnGraph3dType
        AddHandler Me.RBGraph3DTypeScatter.Click, AddressOf Me.OnGraph3dType
        AddHandler Me.RBGraph3DTypeSurface.Click, AddressOf Me.OnGraph3dType
        AddHandler Me.RNBGraph2DAlpha.ValueChanged, AddressOf Me.OnRNBFillStyle
        AddHandler Me.RTBVisualEffectsGradientSimple.Click, AddressOf Me.OnRTBVisualEffectsGradientShape
        AddHandler Me.RTBVisualEffectsGradientTriangle.Click, AddressOf Me.OnRTBVisualEffectsGradientShape
        AddHandler Me.RTBVisualEffectsGradientSigmeBell.Click, AddressOf Me.OnRTBVisualEffectsGradientShape
        AddHandler Me.RTBVisualEffectsShapeRectangle.Click, AddressOf Me.OnRTBVisualEffectsGradientShape
        AddHandler Me.RTBVisualEffectsShapeEllipse.Click, AddressOf Me.OnRTBVisualEffectsGradientShape
        AddHandler Me.RTBVisualEffectsShapeEdge.Click, AddressOf Me.OnRTBVisualEffectsGradientShape
        ' Controls the pieces use beyond the designer file's list
        '
        'DocumentLabel
        '
        Me.DocumentLabel = New C1.Win.C1Ribbon.RibbonLabel()
        Me.DocumentLabel.Name = "DocumentLabel"
        Me.CVSTatusBar.LeftPaneItems.Insert(Me.CVSTatusBar.LeftPaneItems.IndexOf(Me.SBPanelServer), Me.DocumentLabel)
        '
        'ServerCaptionLabel
        '
        Me.ServerCaptionLabel = New C1.Win.C1Ribbon.RibbonLabel()
        Me.ServerCaptionLabel.Name = "ServerCaptionLabel"
        Me.ServerCaptionLabel.Text = "Server:"
        Me.CVSTatusBar.LeftPaneItems.Insert(Me.CVSTatusBar.LeftPaneItems.IndexOf(Me.SBPanelServer), Me.ServerCaptionLabel)
        '
        'DatabaseCaptionLabel
        '
        Me.DatabaseCaptionLabel = New C1.Win.C1Ribbon.RibbonLabel()
        Me.DatabaseCaptionLabel.Name = "DatabaseCaptionLabel"
        Me.DatabaseCaptionLabel.Text = "Database:"
        Me.CVSTatusBar.LeftPaneItems.Insert(Me.CVSTatusBar.LeftPaneItems.IndexOf(Me.SBPanelDatabase), Me.DatabaseCaptionLabel)
        '
        'CubeCaptionLabel
        '
        Me.CubeCaptionLabel = New C1.Win.C1Ribbon.RibbonLabel()
        Me.CubeCaptionLabel.Name = "CubeCaptionLabel"
        Me.CubeCaptionLabel.Text = "Cube:"
        Me.CVSTatusBar.LeftPaneItems.Insert(Me.CVSTatusBar.LeftPaneItems.IndexOf(Me.SBPanelCube), Me.CubeCaptionLabel)
        '
        'mnuSaveAsExcel
        '
        Me.mnuSaveAsExcel = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.mnuSaveAsExcel.Name = "mnuSaveAsExcel"
        Me.mnuSaveAsExcel.Text = "Save as Excel without asking"
        Me.RBSaveAs.Items.Add(Me.mnuSaveAsExcel)
        '
        'ContextMenuStrip (CreatePanelHeaderMenus appends the panel header's menu items to it)
        '
        Me.ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        '
        'MenuCopyPanel
        '
        Me.MenuCopyPanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCopyPanel.Name = "MenuCopyPanel"
        Me.MenuCopyPanel.Text = "Copy Panel"
        AddHandler Me.MenuCopyPanel.Click, AddressOf Me.OnRBCopyPanel
        '
        'MenuPastePanel
        '
        Me.MenuPastePanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPastePanel.Name = "MenuPastePanel"
        Me.MenuPastePanel.Text = "Paste Panel"
        '
        'MenuCopyPanelMembers
        '
        Me.MenuCopyPanelMembers = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCopyPanelMembers.Name = "MenuCopyPanelMembers"
        Me.MenuCopyPanelMembers.Text = "Copy Panel Members"
        AddHandler Me.MenuCopyPanelMembers.Click, AddressOf Me.OnRBCopyPanelMembers
        '
        'MenuPastePanelMembers
        '
        Me.MenuPastePanelMembers = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPastePanelMembers.Name = "MenuPastePanelMembers"
        Me.MenuPastePanelMembers.Text = "Paste Panel Members"
        '
        'MenuRenamePanel
        '
        Me.MenuRenamePanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRenamePanel.Name = "MenuRenamePanel"
        Me.MenuRenamePanel.Text = "Rename Panel"
        AddHandler Me.MenuRenamePanel.Click, AddressOf Me.OnRename
        '
        'MenuClosePanel
        '
        Me.MenuClosePanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClosePanel.Name = "MenuClosePanel"
        Me.MenuClosePanel.Text = "Close Panel"
        '
        'MenuMaximizePanel
        '
        Me.MenuMaximizePanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuMaximizePanel.Name = "MenuMaximizePanel"
        Me.MenuMaximizePanel.Text = "Maximize Panel"
        '
        'MenuPanelLinks
        '
        Me.MenuPanelLinks = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPanelLinks.Name = "MenuPanelLinks"
        Me.MenuPanelLinks.Text = "Panel Links"
        '
        'MenuPanelActions
        '
        Me.MenuPanelActions = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPanelActions.Name = "MenuPanelActions"
        Me.MenuPanelActions.Text = "Panel Actions"
        '
        'rnbShapeCornerRadius
        '
        Me.rnbShapeCornerRadius = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbShapeCornerRadius.Name = "rnbShapeCornerRadius"
        Me.rnbShapeCornerRadius.Text = "Shape Corner Radius"
        Me.RGVisualEffectsShape.Items.Add(Me.rnbShapeCornerRadius)
        AddHandler Me.rnbShapeCornerRadius.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbShapeBorderWidth
        '
        Me.rnbShapeBorderWidth = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbShapeBorderWidth.Name = "rnbShapeBorderWidth"
        Me.rnbShapeBorderWidth.Text = "Shape Border Width"
        Me.RGVisualEffectsShape.Items.Add(Me.rnbShapeBorderWidth)
        AddHandler Me.rnbShapeBorderWidth.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbShapeAngle
        '
        Me.rnbShapeAngle = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbShapeAngle.Name = "rnbShapeAngle"
        Me.rnbShapeAngle.Text = "Shape Angle"
        Me.RGVisualEffectsShape.Items.Add(Me.rnbShapeAngle)
        AddHandler Me.rnbShapeAngle.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbVisualEffectsOpacity
        '
        Me.rnbVisualEffectsOpacity = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbVisualEffectsOpacity.Name = "rnbVisualEffectsOpacity"
        Me.rnbVisualEffectsOpacity.Text = "Visual Effects Opacity"
        Me.RGVisualEffectsLight.Items.Add(Me.rnbVisualEffectsOpacity)
        AddHandler Me.rnbVisualEffectsOpacity.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        Me.RGVisualEffectsLight.Items.Add(Me.rnbVisualEffectsBrightness)
        AddHandler Me.rnbVisualEffectsBrightness.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbVisualEffectsContrast
        '
        Me.rnbVisualEffectsContrast = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbVisualEffectsContrast.Name = "rnbVisualEffectsContrast"
        Me.rnbVisualEffectsContrast.Text = "Visual Effects Contrast"
        Me.RGVisualEffectsLight.Items.Add(Me.rnbVisualEffectsContrast)
        AddHandler Me.rnbVisualEffectsContrast.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbGradientIntensity
        '
        Me.rnbGradientIntensity = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbGradientIntensity.Name = "rnbGradientIntensity"
        Me.rnbGradientIntensity.Text = "Gradient Intensity"
        Me.RGVisualEffectsGradient.Items.Add(Me.rnbGradientIntensity)
        AddHandler Me.rnbGradientIntensity.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbGradientAngle
        '
        Me.rnbGradientAngle = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbGradientAngle.Name = "rnbGradientAngle"
        Me.rnbGradientAngle.Text = "Gradient Angle"
        Me.RGVisualEffectsGradient.Items.Add(Me.rnbGradientAngle)
        AddHandler Me.rnbGradientAngle.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbShadowOffsetX
        '
        Me.rnbShadowOffsetX = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbShadowOffsetX.Name = "rnbShadowOffsetX"
        Me.rnbShadowOffsetX.Text = "Shadow Offset X"
        Me.RGVisualEffectsShadow.Items.Add(Me.rnbShadowOffsetX)
        AddHandler Me.rnbShadowOffsetX.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbShadowOffsetY
        '
        Me.rnbShadowOffsetY = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbShadowOffsetY.Name = "rnbShadowOffsetY"
        Me.rnbShadowOffsetY.Text = "Shadow Offset Y"
        Me.RGVisualEffectsShadow.Items.Add(Me.rnbShadowOffsetY)
        AddHandler Me.rnbShadowOffsetY.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbShadowBlur
        '
        Me.rnbShadowBlur = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbShadowBlur.Name = "rnbShadowBlur"
        Me.rnbShadowBlur.Text = "Shadow Blur"
        Me.RGVisualEffectsShadow.Items.Add(Me.rnbShadowBlur)
        AddHandler Me.rnbShadowBlur.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbShadowTransparency
        '
        Me.rnbShadowTransparency = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbShadowTransparency.Name = "rnbShadowTransparency"
        Me.rnbShadowTransparency.Text = "Shadow Transparency"
        Me.RGVisualEffectsShadow.Items.Add(Me.rnbShadowTransparency)
        AddHandler Me.rnbShadowTransparency.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbShadowDepth
        '
        Me.rnbShadowDepth = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbShadowDepth.Name = "rnbShadowDepth"
        Me.rnbShadowDepth.Text = "Shadow Depth"
        Me.RGVisualEffectsShadow.Items.Add(Me.rnbShadowDepth)
        AddHandler Me.rnbShadowDepth.ValueChanged, AddressOf Me.OnRNBVisualEffectsBrightnessValueChanged
        '
        'rnbRotationX
        '
        Me.rnbRotationX = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbRotationX.Name = "rnbRotationX"
        Me.rnbRotationX.Text = "Rotation X"
        Me.RGGraph3DProjections.Items.Add(Me.rnbRotationX)
        '
        'rnbRotationY
        '
        Me.rnbRotationY = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbRotationY.Name = "rnbRotationY"
        Me.rnbRotationY.Text = "Rotation Y"
        Me.RGGraph3DProjections.Items.Add(Me.rnbRotationY)
        '
        'rnbRotationZ
        '
        Me.rnbRotationZ = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.rnbRotationZ.Name = "rnbRotationZ"
        Me.rnbRotationZ.Text = "Rotation Z"
        Me.RGGraph3DProjections.Items.Add(Me.rnbRotationZ)
        ' The explorer buttons whose large images PrepareIcons32 collects (blank placeholders).
        Me.RBDistributionExplorer = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RBDistributionExplorer.Name = "RBDistributionExplorer"
        Me.RBDistributionExplorer.LargeImage = New System.Drawing.Bitmap(32, 32)
        '
        'rbtnConditionalExplorer
        '
        Me.rbtnConditionalExplorer = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnConditionalExplorer.Name = "rbtnConditionalExplorer"
        Me.rbtnConditionalExplorer.Text = "Conditional Explorer"
        Me.rbtnConditionalExplorer.LargeImage = New System.Drawing.Bitmap(32, 32)
        Me.rbtnConditionalExplorer.SmallImage = New System.Drawing.Bitmap(16, 16)
        Me.RGConditionalSelectedMeasure.Items.Add(Me.rbtnConditionalExplorer)
        AddHandler Me.rbtnConditionalExplorer.Click, AddressOf Me.OnShowConditionalExplorer
        '
        'picExtraImage1
        '
        Me.picExtraImage1 = New System.Windows.Forms.PictureBox()
        Me.picExtraImage1.Name = "picExtraImage1"
        Me.picExtraImage1.Image = New System.Drawing.Bitmap(16, 16)
        Me.picExtraImage1.Visible = False
        Me.Controls.Add(Me.picExtraImage1)
        '
        'picExtraImage2
        '
        Me.picExtraImage2 = New System.Windows.Forms.PictureBox()
        Me.picExtraImage2.Name = "picExtraImage2"
        Me.picExtraImage2.Image = New System.Drawing.Bitmap(16, 16)
        Me.picExtraImage2.Visible = False
        Me.Controls.Add(Me.picExtraImage2)
        '
        'picExtraImage3
        '
        Me.picExtraImage3 = New System.Windows.Forms.PictureBox()
        Me.picExtraImage3.Name = "picExtraImage3"
        Me.picExtraImage3.Image = New System.Drawing.Bitmap(16, 16)
        Me.picExtraImage3.Visible = False
        Me.Controls.Add(Me.picExtraImage3)
        '
        'rbtnSegmentationExplorer
        '
        Me.rbtnSegmentationExplorer = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnSegmentationExplorer.Name = "rbtnSegmentationExplorer"
        Me.rbtnSegmentationExplorer.Text = "Segmentation Explorer"
        Me.rbtnSegmentationExplorer.LargeImage = New System.Drawing.Bitmap(32, 32)
        Me.rbtnSegmentationExplorer.SmallImage = New System.Drawing.Bitmap(16, 16)
        Me.RGSegmentationSelectedMeasure3.Items.Add(Me.rbtnSegmentationExplorer)
        '
        'RGGraphPlotArea
        '
        Me.RGGraphPlotArea = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphPlotArea.Name = "RGGraphPlotArea"
        Me.RGGraphPlotArea.Text = "Plot Area"
        Me.RTGraph.Groups.Add(Me.RGGraphPlotArea)
        '
        'RGGraphLegend
        '
        Me.RGGraphLegend = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphLegend.Name = "RGGraphLegend"
        Me.RGGraphLegend.Text = "Legend"
        Me.RTGraph.Groups.Add(Me.RGGraphLegend)
        '
        'RTStartPage
        '
        Me.RTStartPage = New C1.Win.C1Ribbon.RibbonTab()
        Me.RTStartPage.Name = "RTStartPage"
        Me.RTStartPage.Text = "Start Page"
        Me.CPRibbon.Tabs.Add(Me.RTStartPage)
        '
        'RTPivotTable
        '
        Me.RTPivotTable = New C1.Win.C1Ribbon.RibbonTab()
        Me.RTPivotTable.Name = "RTPivotTable"
        Me.RTPivotTable.Text = "Pivot Table"
        Me.CPRibbon.Tabs.Add(Me.RTPivotTable)
        '
        'RTDAXTable
        '
        Me.RTDAXTable = New C1.Win.C1Ribbon.RibbonTab()
        Me.RTDAXTable.Name = "RTDAXTable"
        Me.RTDAXTable.Text = "DAX Table"
        Me.CPRibbon.Tabs.Add(Me.RTDAXTable)
        '
        'RTRankTrend
        '
        Me.RTRankTrend = New C1.Win.C1Ribbon.RibbonTab()
        Me.RTRankTrend.Name = "RTRankTrend"
        Me.RTRankTrend.Text = "Rank Trend"
        Me.CPRibbon.Tabs.Add(Me.RTRankTrend)
        '
        'RTSQLTable
        '
        Me.RTSQLTable = New C1.Win.C1Ribbon.RibbonTab()
        Me.RTSQLTable.Name = "RTSQLTable"
        Me.RTSQLTable.Text = "SQL Table"
        Me.CPRibbon.Tabs.Add(Me.RTSQLTable)
        '
        'RSFormat
        '
        Me.RSFormat = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSFormat.Name = "RSFormat"
        Me.RGConditionalSelectedMeasure.Items.Add(Me.RSFormat)
        '
        'RMFormatColors
        '
        Me.RMFormatColors = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMFormatColors.Name = "RMFormatColors"
        Me.RMFormatColors.Text = "Colors"
        Me.RGConditionalSelectedMeasure.Items.Add(Me.RMFormatColors)
        '
        'RMFormatIcons
        '
        Me.RMFormatIcons = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMFormatIcons.Name = "RMFormatIcons"
        Me.RMFormatIcons.Text = "Icons"
        Me.RGConditionalSelectedMeasure.Items.Add(Me.RMFormatIcons)
        '
        'RMFormatBars
        '
        Me.RMFormatBars = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMFormatBars.Name = "RMFormatBars"
        Me.RMFormatBars.Text = "Bars"
        Me.RGConditionalSelectedMeasure.Items.Add(Me.RMFormatBars)
        '
        'RBFormatEdit
        '
        Me.RBFormatEdit = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBFormatEdit.Name = "RBFormatEdit"
        Me.RBFormatEdit.Text = "Edit"
        Me.RGConditionalSelectedMeasure.Items.Add(Me.RBFormatEdit)
        '
        'RBFormatClear
        '
        Me.RBFormatClear = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBFormatClear.Name = "RBFormatClear"
        Me.RBFormatClear.Text = "Clear"
        Me.RGConditionalSelectedMeasure.Items.Add(Me.RBFormatClear)
        '
        'RBFormatApply
        '
        Me.RBFormatApply = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBFormatApply.Name = "RBFormatApply"
        Me.RBFormatApply.Text = "Apply"
        Me.RGConditionalSelectedMeasure.Items.Add(Me.RBFormatApply)
        '
        'lblWelcome
        '
        Me.lblWelcome = New C1.Win.C1Ribbon.RibbonLabel()
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Text = "Welcome to @Title - @Description"
        Me.RSBStartPage.Items.Add(Me.lblWelcome)
        '
        'menuHelp_LanguageButtonGroup
        '
        Me.menuHelp_LanguageButtonGroup = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.menuHelp_LanguageButtonGroup.Name = "menuHelp_LanguageButtonGroup"
        Me.RMHelp.Items.Add(Me.menuHelp_LanguageButtonGroup)
        ' One button per LanguageEnum value, in the enum's order: OnLanguageChanged presses the
        ' button at the language's numeric value. Languages without a menu handler stay hidden.
        Dim LanguageButtons As New List(Of C1.Win.C1Ribbon.RibbonButton)
        For MyIndex As Integer = 0 To CInt(Cydalio.Common.Constants.LanguageEnum.Arabic)
            LanguageButtons.Add(New C1.Win.C1Ribbon.RibbonButton([Enum].GetName(GetType(Cydalio.Common.Constants.LanguageEnum), MyIndex)) With {.Visible = False})
            Me.menuHelp_LanguageButtonGroup.Items.Add(LanguageButtons(MyIndex))
        Next
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.English).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.English).Click, AddressOf Me.OnLanguageEnglish
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Croatian).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Croatian).Click, AddressOf Me.OnLanguageCroatian
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.German).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.German).Click, AddressOf Me.OnLanguageGerman
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.French).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.French).Click, AddressOf Me.OnLanguageFrench
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Italian).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Italian).Click, AddressOf Me.OnLanguageItalian
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Danish).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Danish).Click, AddressOf Me.OnLanguageDanish
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Swedish).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Swedish).Click, AddressOf Me.OnLanguageSwedish
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Polish).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Polish).Click, AddressOf Me.OnLanguagePolish
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Romanian).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Romanian).Click, AddressOf Me.OnLanguageRomanian
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Russian).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Russian).Click, AddressOf Me.OnLanguageRussian
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Czech).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Czech).Click, AddressOf Me.OnLanguageCzech
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Slovenian).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Slovenian).Click, AddressOf Me.OnLanguageSlovenian
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Macedonian).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Macedonian).Click, AddressOf Me.OnLanguageMacedonian
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Serbian).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Serbian).Click, AddressOf Me.OnLanguageSerbian
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Portuguese_Brazil).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Portuguese_Brazil).Click, AddressOf Me.OnLanguagePortuguese_Brazil
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Portuguese_Portugal).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Portuguese_Portugal).Click, AddressOf Me.OnLanguagePortuguese_Portugal
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Dutch_Belgium).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Dutch_Belgium).Click, AddressOf Me.OnLanguageDutch_Belgium
        LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Dutch_Netherlands).Visible = True
        AddHandler LanguageButtons(Cydalio.Common.Constants.LanguageEnum.Dutch_Netherlands).Click, AddressOf Me.OnLanguageDutch_Netherlands
    End Sub

#End Region
    Friend WithEvents RTStartPage As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RTPivotTable As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RTDAXTable As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RTRankTrend As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RTSQLTable As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RSFormat As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RMFormatColors As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMFormatIcons As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMFormatBars As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBFormatEdit As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBFormatClear As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBFormatApply As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents lblWelcome As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents menuHelp_LanguageButtonGroup As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RGGraphPlotArea As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraphLegend As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents rbtnSegmentationExplorer As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnConditionalExplorer As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents picExtraImage1 As System.Windows.Forms.PictureBox
    Friend WithEvents picExtraImage2 As System.Windows.Forms.PictureBox
    Friend WithEvents picExtraImage3 As System.Windows.Forms.PictureBox
    Friend WithEvents rnbShapeCornerRadius As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbShapeBorderWidth As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbShapeAngle As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbVisualEffectsOpacity As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbVisualEffectsContrast As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbGradientIntensity As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbGradientAngle As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbShadowOffsetX As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbShadowOffsetY As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbShadowBlur As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbShadowTransparency As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbShadowDepth As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbRotationX As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbRotationY As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents rnbRotationZ As C1.Win.C1Ribbon.RibbonNumericBox
    ' Only holds the panel header's items until PreparePanelHeaderMenus moves them into the clicked header's menu; the
    ' form's own ContextMenuStrip would open at every right-click in the window.
    Private Shadows ContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuCopyPanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPastePanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCopyPanelMembers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPastePanelMembers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRenamePanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuClosePanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMaximizePanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPanelLinks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPanelActions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentLabel As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents ServerCaptionLabel As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents DatabaseCaptionLabel As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents CubeCaptionLabel As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents mnuSaveAsExcel As C1.Win.C1Ribbon.RibbonCheckBox

End Class
