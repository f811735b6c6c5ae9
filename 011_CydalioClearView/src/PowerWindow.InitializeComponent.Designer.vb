Partial Class PowerWindow

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RibbonBar1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.MenuHelp = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.CPRibbon = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab()
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SBPanelServer = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelCube = New C1.Win.C1Ribbon.RibbonLabel()
        Me.CommandDockLeft = New C1.Win.C1Command.C1CommandDock()
        Me.DockingTabLeft = New C1.Win.C1Command.C1DockingTab()
        Me.RGPivotOptions = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBPivotSwapAxis = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBPivotOptions = New C1.Win.C1Ribbon.RibbonButton()
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock()
        Me.DockingTabRight = New C1.Win.C1Command.C1DockingTab()
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.RGPivotDataRowAxis = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotDataColumnAxis = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotDataFilterAxis = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCTAnalysis = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTConditionalAnalysis = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGConditionalSelectedMeasure = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBConditionalMeasure = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RGFormat = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RMFormat = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RGHighlight = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBExceptionsAnalysis = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator28 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RMExceptionsEdit = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMExceptionsRemove = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RGDatabars = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBDatabars = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RGIconSets = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBIconSets = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RTSegmentationAnalysis = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSegmentationSelectedMeasure3 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSegementationBasedOn3 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSegementation3View = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTDistributionAnalysis = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGDistributionSelectedMeasure = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGLowArea = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGHighArea = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGReferencePoint = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCTTable = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTStyles = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSelectedField = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBPivotStyle = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RGFont = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTFont = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RCBFontNames = New C1.Win.C1Ribbon.RibbonFontComboBox()
        Me.RTFontType = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RTGFontType = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RBBold = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBItalic = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBUnderline = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RibbonSeparator13 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBBackColor = New C1.Win.C1Ribbon.RibbonColorPicker()
        Me.RBForeColor = New C1.Win.C1Ribbon.RibbonColorPicker()
        Me.RGTextEffect = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGBorder = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RMBorders = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RGAlignment = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGTableStyles = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotInsertFunctions = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBInsertFunctionsTop = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBInsertFunctionsBottom = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator58 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBInsertFunctionsLeft = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBInsertFunctionsRight = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RGPivotDataGeneral = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGHistory = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBHistoryFirst = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryPrevious = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryNext = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryLast = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBChangeDataSource = New C1.Win.C1Ribbon.RibbonButton()
        Me.RLAverage = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RLCount = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RLSum = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RTOptions = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGPivotOptionsDisplay = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotOptionsShowHide = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonSeparator8 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBFind = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator9 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelInfo = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RGPivotOptionsEditor = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBShowEditor = New C1.Win.C1Ribbon.RibbonButton()
        Me.RMExceptionsView = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RCTSparkline = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RibbonTab1 = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSparklinePivotTable = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSparklineType = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotDataView = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBCubeExplorer = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator56 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBFilterExplorer = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RGPivotDataSubcube = New C1.Win.C1Ribbon.RibbonGroup()
        Me.DockingTabFill = New C1.Win.C1Command.C1DockingTab()
        Me.RGCurrentReport = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBNewWindow = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RLNewWindow = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBNewWindowActivePanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewWindowActiveSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewWindowActiveReport = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSCurrentReport1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBRefresh = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RLRefresh = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBRefreshDocument = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBRefreshSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBRefreshPanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSCurrentReport2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RMGraphTypeArea = New C1.Win.C1Ribbon.RibbonMenu()
        Me.GraphType2DOthers = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphAxisTitle = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphLegends = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphDataLabels = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphHeader = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphFooter = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RibbonSeparator47 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RTBGraph2DHeader = New C1.Win.C1Ribbon.RibbonTextBox()
        Me.RTBGraph2DFooter = New C1.Win.C1Ribbon.RibbonTextBox()
        Me.RMGraphAxes = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RMGraphGridLines = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBGraphReset = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBGraphSelectedArea = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBGraphDataSeries = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBGraphOptions = New C1.Win.C1Ribbon.RibbonButton()
        Me.RTGraph2DLayouts = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGraph2D3DEffect = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGFillStyleeAlpha = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsColors = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsEdge = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsShadow = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsLight = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsGradient = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGVisualEffectsShape = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTGraph3D = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGraph3DType = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraph3DSettings = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraph3DProjections = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraph3DAxis = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RLSolution = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator10 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RGPivotOptionsGraph2D = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBPivotGraph2D = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator21 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBPivotGraph3D = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator11 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBMDXBuilder = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGStartMemberData = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGEndMemberData = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSnapShot = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBSnapShot = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator50 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBConnectToCube = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RTData = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSaveAs = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBSaveAsPowerPanels = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator101 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBSaveAsExcel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGSegmentationAnalysisSettings = New C1.Win.C1Ribbon.RibbonGroup()
        Me.MenuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPivotGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPivotGraph3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNewWindowInSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNewWindowInReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNewWindowInWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.RCTChart = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTGraph = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGRename = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBRename = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RLRename = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBRenamePanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBRenameSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGClipboard = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBPaste = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBPastePanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator19 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBPastePanelMembers = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator15 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBCopy = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RBCopyPanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator18 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBCopyPanelMembers = New C1.Win.C1Ribbon.RibbonButton()
        Me.RCBFontSize = New C1.Win.C1Ribbon.RibbonComboBox()
        Me.RTBTextEffectFlat = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBTextEffectInset = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBTextEffectRaised = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBAlignVertical = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RTBAlignHorizontal = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RibbonToggleGroup1 = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RTBTop = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBMiddle = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBBottom = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RibbonToggleGroup2 = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RTBNear = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBCenter = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBFar = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RGSparklineRankTrend = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSparklineShow = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSparklineColors = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphGroup = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphType = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphChartArea = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraph2DHeader = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphAxes = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGGraphSettings = New C1.Win.C1Ribbon.RibbonGroup()
        Me.GraphType2DColumn = New C1.Win.C1Ribbon.RibbonButton()
        Me.GraphType2DLine = New C1.Win.C1Ribbon.RibbonButton()
        Me.GraphType2DPie = New C1.Win.C1Ribbon.RibbonButton()
        Me.GraphType2DBar = New C1.Win.C1Ribbon.RibbonButton()
        Me.GraphType2DScatter = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBNewSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSBDeleteSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBDuplicateSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator23 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBWindowNewGroup = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBWindowRemoveGroup = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBWindowNewPanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBWindowRemovePanel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBWindowChangeOrientation = New C1.Win.C1Ribbon.RibbonButton()
        Me.RSCurrentReport5 = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RCBWindowAllowCascading = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.RibbonSeparator71 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBShowComments = New C1.Win.C1Ribbon.RibbonButton()
        Me.RLSheetType = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBNewSheetSingle = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBNewSheetDashBoard = New C1.Win.C1Ribbon.RibbonButton()
        Me.RLDeleteSheet = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBDeleteActiveSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBDeleteNonActiveSheet = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGSegmentationAnalysisConnectTo = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCTSnapshot = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTSnapshot = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSnapshotCalculations = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSnapshotColors = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSnapshotIconSets = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGSnapshotView = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTBHeaderVisible = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBFooterVisible = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBGraph3DAxisXRotated = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RNBVisualEffectsStauration = New C1.Win.C1Ribbon.RibbonNumericBox()
        CType(Me.RibbonBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CPRibbon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockingTabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockingTabFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockLeft.SuspendLayout()
        Me.DockingTabLeft.SuspendLayout()
        Me.CommandDockRight.SuspendLayout()
        Me.DockingTabRight.SuspendLayout()
        Me.DockingTabFill.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonBar1
        '
        Me.RibbonBar1.ApplicationMenuHolder = Me.MenuHelp
        Me.RibbonBar1.Name = "RibbonBar1"
        '
        'MenuHelp
        '
        Me.MenuHelp.Name = "MenuHelp"
        Me.MenuHelp.Text = "Help"
        '
        'CPRibbon
        '
        Me.CPRibbon.Tabs.Add(Me.RTHome)
        Me.CPRibbon.Tabs.Add(Me.RTOptions)
        Me.CPRibbon.Tabs.Add(Me.RTData)
        Me.CPRibbon.Tabs.Add(Me.RTConditionalAnalysis)
        Me.CPRibbon.Tabs.Add(Me.RTSegmentationAnalysis)
        Me.CPRibbon.Tabs.Add(Me.RTDistributionAnalysis)
        Me.CPRibbon.Tabs.Add(Me.RTStyles)
        Me.CPRibbon.Tabs.Add(Me.RibbonTab1)
        Me.CPRibbon.Tabs.Add(Me.RTGraph2DLayouts)
        Me.CPRibbon.Tabs.Add(Me.RTGraph3D)
        Me.CPRibbon.Tabs.Add(Me.RTGraph)
        Me.CPRibbon.Tabs.Add(Me.RTSnapshot)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTAnalysis)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTTable)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTSparkline)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTChart)
        Me.CPRibbon.ContextualTabGroups.Add(Me.RCTSnapshot)
        Me.CPRibbon.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.CPRibbon.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.CPRibbon.QatHolder = Me.RibbonQat1
        Me.CPRibbon.Location = New System.Drawing.Point(0, 0)
        Me.CPRibbon.Size = New System.Drawing.Size(1016, 152)
        Me.CPRibbon.Name = "CPRibbon"
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.Items.Add(Me.RibbonSeparator5)
        Me.RibbonApplicationMenu1.Items.Add(Me.RibbonSeparator6)
        Me.RibbonApplicationMenu1.Items.Add(Me.RibbonSeparator11)
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Text = "File"
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        '
        'RTHome
        '
        Me.RTHome.Groups.Add(Me.RGPivotOptions)
        Me.RTHome.Groups.Add(Me.RGPivotDataRowAxis)
        Me.RTHome.Groups.Add(Me.RGPivotDataColumnAxis)
        Me.RTHome.Groups.Add(Me.RGPivotDataFilterAxis)
        Me.RTHome.Groups.Add(Me.RGPivotInsertFunctions)
        Me.RTHome.Groups.Add(Me.RGHistory)
        Me.RTHome.Groups.Add(Me.RGCurrentReport)
        Me.RTHome.Groups.Add(Me.RGSnapShot)
        Me.RTHome.Groups.Add(Me.RGSaveAs)
        Me.RTHome.Groups.Add(Me.RGSegmentationAnalysisSettings)
        Me.RTHome.Groups.Add(Me.RGRename)
        Me.RTHome.Groups.Add(Me.RGClipboard)
        Me.RTHome.Groups.Add(Me.RGSegmentationAnalysisConnectTo)
        Me.RTHome.Name = "RTHome"
        Me.RTHome.Text = "Home"
        '
        'CVSTatusBar
        '
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelServer)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator3)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelDatabase)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator4)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelCube)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator7)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator1)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RLAverage)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RLCount)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RLSum)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelInfo)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RLSolution)
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 711)
        Me.CVSTatusBar.Size = New System.Drawing.Size(1016, 23)
        Me.CVSTatusBar.Name = "CVSTatusBar"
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
        'CommandDockLeft
        '
        Me.CommandDockLeft.Controls.Add(Me.DockingTabLeft)
        Me.CommandDockLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.CommandDockLeft.Id = 1
        Me.CommandDockLeft.Location = New System.Drawing.Point(0, 152)
        Me.CommandDockLeft.Size = New System.Drawing.Size(220, 559)
        Me.CommandDockLeft.Name = "CommandDockLeft"
        Me.CommandDockLeft.Text = "Command Dock Left"
        '
        'DockingTabLeft
        '
        Me.DockingTabLeft.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.DockingTabLeft.CanAutoHide = True
        Me.DockingTabLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockingTabLeft.ShowCaption = True
        Me.DockingTabLeft.TabIndex = 0
        Me.DockingTabLeft.Name = "DockingTabLeft"
        Me.DockingTabLeft.Text = "Docking Tab Left"
        '
        'RGPivotOptions
        '
        Me.RGPivotOptions.Items.Add(Me.RBPivotSwapAxis)
        Me.RGPivotOptions.Items.Add(Me.RBPivotOptions)
        Me.RGPivotOptions.Items.Add(Me.RibbonSeparator2)
        Me.RGPivotOptions.Items.Add(Me.RibbonSeparator9)
        Me.RGPivotOptions.Items.Add(Me.RBShowEditor)
        Me.RGPivotOptions.Items.Add(Me.RSBCubeExplorer)
        Me.RGPivotOptions.Items.Add(Me.RibbonSeparator56)
        Me.RGPivotOptions.Items.Add(Me.RSBFilterExplorer)
        Me.RGPivotOptions.Items.Add(Me.RibbonSeparator10)
        Me.RGPivotOptions.Items.Add(Me.RSBPivotGraph2D)
        Me.RGPivotOptions.Items.Add(Me.RibbonSeparator21)
        Me.RGPivotOptions.Items.Add(Me.RSBPivotGraph3D)
        Me.RGPivotOptions.Items.Add(Me.RBMDXBuilder)
        Me.RGPivotOptions.Name = "RGPivotOptions"
        Me.RGPivotOptions.Text = "Pivot Options"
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
        'SBPanelStatus
        '
        Me.SBPanelStatus.Name = "SBPanelStatus"
        Me.SBPanelStatus.Text = ""
        '
        'RibbonSeparator7
        '
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
        '
        'SBProgressBar
        '
        Me.SBProgressBar.Name = "SBProgressBar"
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
        'RSBConditionalMeasure
        '
        Me.RSBConditionalMeasure.Name = "RSBConditionalMeasure"
        Me.RSBConditionalMeasure.Text = "Conditional Measure"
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
        'RMFormat
        '
        Me.RMFormat.Name = "RMFormat"
        Me.RMFormat.Text = "Format"
        '
        'RGHighlight
        '
        Me.RGHighlight.Name = "RGHighlight"
        Me.RGHighlight.Text = "HighLight"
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
        'RGDatabars
        '
        Me.RGDatabars.Items.Add(Me.RSBDatabars)
        Me.RGDatabars.Name = "RGDatabars"
        Me.RGDatabars.Text = "Data bars"
        '
        'RSBDatabars
        '
        Me.RSBDatabars.Name = "RSBDatabars"
        Me.RSBDatabars.Text = "Bars"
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
        Me.RGReferencePoint.Name = "RGReferencePoint"
        Me.RGReferencePoint.Text = "Reference Point"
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
        Me.RTStyles.Groups.Add(Me.RGTextEffect)
        Me.RTStyles.Groups.Add(Me.RGBorder)
        Me.RTStyles.Groups.Add(Me.RGAlignment)
        Me.RTStyles.Groups.Add(Me.RGTableStyles)
        Me.RTStyles.Name = "RTStyles"
        Me.RTStyles.Text = "Styles"
        '
        'RGSelectedField
        '
        Me.RGSelectedField.Name = "RGSelectedField"
        Me.RGSelectedField.Text = "Selected Field"
        '
        'RSBPivotStyle
        '
        Me.RSBPivotStyle.Name = "RSBPivotStyle"
        Me.RSBPivotStyle.Text = "Pivot Style"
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
        'RCBFontNames
        '
        Me.RCBFontNames.Name = "RCBFontNames"
        '
        'RTFontType
        '
        Me.RTFontType.Items.Add(Me.RTGFontType)
        Me.RTFontType.Items.Add(Me.RibbonSeparator13)
        Me.RTFontType.Items.Add(Me.RBBackColor)
        Me.RTFontType.Items.Add(Me.RBForeColor)
        Me.RTFontType.Name = "RTFontType"
        '
        'RTGFontType
        '
        Me.RTGFontType.Items.Add(Me.RBBold)
        Me.RTGFontType.Items.Add(Me.RBItalic)
        Me.RTGFontType.Items.Add(Me.RBUnderline)
        Me.RTGFontType.Name = "RTGFontType"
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
        'RGTextEffect
        '
        Me.RGTextEffect.Items.Add(Me.RibbonSeparator8)
        Me.RGTextEffect.Items.Add(Me.RTBTextEffectFlat)
        Me.RGTextEffect.Items.Add(Me.RTBTextEffectInset)
        Me.RGTextEffect.Items.Add(Me.RTBTextEffectRaised)
        Me.RGTextEffect.Items.Add(Me.RibbonSeparator23)
        Me.RGTextEffect.Name = "RGTextEffect"
        Me.RGTextEffect.Text = "Effects"
        '
        'RGBorder
        '
        Me.RGBorder.Items.Add(Me.RMBorders)
        Me.RGBorder.Name = "RGBorder"
        Me.RGBorder.Text = "Border"
        '
        'RMBorders
        '
        Me.RMBorders.Name = "RMBorders"
        Me.RMBorders.Text = "Border"
        '
        'RGAlignment
        '
        Me.RGAlignment.Items.Add(Me.RTBAlignVertical)
        Me.RGAlignment.Items.Add(Me.RTBAlignHorizontal)
        Me.RGAlignment.Name = "RGAlignment"
        Me.RGAlignment.Text = "Alignment"
        '
        'RGTableStyles
        '
        Me.RGTableStyles.Items.Add(Me.RSBPivotStyle)
        Me.RGTableStyles.Name = "RGTableStyles"
        Me.RGTableStyles.Text = "Table Styles"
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
        'RGPivotDataGeneral
        '
        Me.RGPivotDataGeneral.Items.Add(Me.RBChangeDataSource)
        Me.RGPivotDataGeneral.Items.Add(Me.RSBConnectToCube)
        Me.RGPivotDataGeneral.Name = "RGPivotDataGeneral"
        Me.RGPivotDataGeneral.Text = "Pivot Data General"
        '
        'RGHistory
        '
        Me.RGHistory.Items.Add(Me.RBHistoryFirst)
        Me.RGHistory.Items.Add(Me.RBHistoryPrevious)
        Me.RGHistory.Items.Add(Me.RBHistoryNext)
        Me.RGHistory.Items.Add(Me.RBHistoryLast)
        Me.RGHistory.Name = "RGHistory"
        Me.RGHistory.Text = "History"
        '
        'RBHistoryFirst
        '
        Me.RBHistoryFirst.Name = "RBHistoryFirst"
        Me.RBHistoryFirst.Text = "First"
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
        'RBHistoryLast
        '
        Me.RBHistoryLast.Name = "RBHistoryLast"
        Me.RBHistoryLast.Text = "Last"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'RBChangeDataSource
        '
        Me.RBChangeDataSource.Name = "RBChangeDataSource"
        Me.RBChangeDataSource.Text = "Change Data Source"
        '
        'RLAverage
        '
        Me.RLAverage.Name = "RLAverage"
        Me.RLAverage.Text = ""
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'RLCount
        '
        Me.RLCount.Name = "RLCount"
        Me.RLCount.Text = ""
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        '
        'RLSum
        '
        Me.RLSum.Name = "RLSum"
        Me.RLSum.Text = ""
        '
        'RibbonSeparator6
        '
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        '
        'RTOptions
        '
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsDisplay)
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsShowHide)
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsEditor)
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsGraph2D)
        Me.RTOptions.Name = "RTOptions"
        Me.RTOptions.Text = "Options"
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
        'RibbonSeparator8
        '
        Me.RibbonSeparator8.Name = "RibbonSeparator8"
        '
        'RSBFind
        '
        Me.RSBFind.Name = "RSBFind"
        Me.RSBFind.Text = "Find"
        '
        'RibbonSeparator9
        '
        Me.RibbonSeparator9.Name = "RibbonSeparator9"
        '
        'SBPanelInfo
        '
        Me.SBPanelInfo.Name = "SBPanelInfo"
        Me.SBPanelInfo.Text = ""
        '
        'RGPivotOptionsEditor
        '
        Me.RGPivotOptionsEditor.Name = "RGPivotOptionsEditor"
        Me.RGPivotOptionsEditor.Text = "Editor"
        '
        'RBShowEditor
        '
        Me.RBShowEditor.Name = "RBShowEditor"
        Me.RBShowEditor.Text = "Show Editor"
        '
        'RMExceptionsView
        '
        Me.RMExceptionsView.Name = "RMExceptionsView"
        Me.RMExceptionsView.Text = "View"
        '
        'RCTSparkline
        '
        Me.RCTSparkline.Tabs.Add(Me.RibbonTab1)
        Me.RCTSparkline.Name = "RCTSparkline"
        Me.RCTSparkline.Text = "Sparkline"
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Groups.Add(Me.RGSparklinePivotTable)
        Me.RibbonTab1.Groups.Add(Me.RGSparklineType)
        Me.RibbonTab1.Groups.Add(Me.RGStartMemberData)
        Me.RibbonTab1.Groups.Add(Me.RGEndMemberData)
        Me.RibbonTab1.Groups.Add(Me.RGSparklineRankTrend)
        Me.RibbonTab1.Groups.Add(Me.RGSparklineShow)
        Me.RibbonTab1.Groups.Add(Me.RGSparklineColors)
        Me.RibbonTab1.Groups.Add(Me.RGGraphGroup)
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Sparkline"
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
        'RGPivotDataView
        '
        Me.RGPivotDataView.Name = "RGPivotDataView"
        Me.RGPivotDataView.Text = "Pivot Data View"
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
        'RGPivotDataSubcube
        '
        Me.RGPivotDataSubcube.Name = "RGPivotDataSubcube"
        Me.RGPivotDataSubcube.Text = "Pivot Data Subcube"
        '
        'DockingTabFill
        '
        Me.DockingTabFill.CanCloseTabs = True
        Me.DockingTabFill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockingTabFill.TabIndex = 1
        Me.DockingTabFill.Name = "DockingTabFill"
        Me.DockingTabFill.Text = "Docking Tab Fill"
        '
        'RGCurrentReport
        '
        Me.RGCurrentReport.Items.Add(Me.RSBNewWindow)
        Me.RGCurrentReport.Items.Add(Me.RLNewWindow)
        Me.RGCurrentReport.Items.Add(Me.RSCurrentReport1)
        Me.RGCurrentReport.Items.Add(Me.RSCurrentReport2)
        Me.RGCurrentReport.Items.Add(Me.RSBNewSheet)
        Me.RGCurrentReport.Items.Add(Me.RSBDeleteSheet)
        Me.RGCurrentReport.Items.Add(Me.RBDuplicateSheet)
        Me.RGCurrentReport.Items.Add(Me.RBWindowNewGroup)
        Me.RGCurrentReport.Items.Add(Me.RBWindowRemoveGroup)
        Me.RGCurrentReport.Items.Add(Me.RBWindowNewPanel)
        Me.RGCurrentReport.Items.Add(Me.RBWindowRemovePanel)
        Me.RGCurrentReport.Items.Add(Me.RBWindowChangeOrientation)
        Me.RGCurrentReport.Items.Add(Me.RSCurrentReport5)
        Me.RGCurrentReport.Items.Add(Me.RCBWindowAllowCascading)
        Me.RGCurrentReport.Items.Add(Me.RLSheetType)
        Me.RGCurrentReport.Items.Add(Me.RLDeleteSheet)
        Me.RGCurrentReport.Name = "RGCurrentReport"
        Me.RGCurrentReport.Text = "Current Report"
        '
        'RSBNewWindow
        '
        Me.RSBNewWindow.Items.Add(Me.RBNewWindowActivePanel)
        Me.RSBNewWindow.Items.Add(Me.RBNewWindowActiveSheet)
        Me.RSBNewWindow.Items.Add(Me.RBNewWindowActiveReport)
        Me.RSBNewWindow.Name = "RSBNewWindow"
        Me.RSBNewWindow.Text = "New Window"
        '
        'RLNewWindow
        '
        Me.RLNewWindow.Name = "RLNewWindow"
        Me.RLNewWindow.Text = "New Window"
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
        'RSCurrentReport1
        '
        Me.RSCurrentReport1.Name = "RSCurrentReport1"
        '
        'RSBRefresh
        '
        Me.RSBRefresh.Items.Add(Me.RBRefreshDocument)
        Me.RSBRefresh.Items.Add(Me.RBRefreshSheet)
        Me.RSBRefresh.Items.Add(Me.RBRefreshPanel)
        Me.RSBRefresh.Name = "RSBRefresh"
        Me.RSBRefresh.Text = "Refresh"
        '
        'RLRefresh
        '
        Me.RLRefresh.Name = "RLRefresh"
        Me.RLRefresh.Text = "Refresh"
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
        'RSCurrentReport2
        '
        Me.RSCurrentReport2.Name = "RSCurrentReport2"
        '
        'RMGraphTypeArea
        '
        Me.RMGraphTypeArea.Name = "RMGraphTypeArea"
        Me.RMGraphTypeArea.Text = "Graph Type Area"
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
        Me.RMGraphHeader.Items.Add(Me.RTBHeaderVisible)
        Me.RMGraphHeader.Name = "RMGraphHeader"
        Me.RMGraphHeader.Text = "Graph Header"
        '
        'RMGraphFooter
        '
        Me.RMGraphFooter.Items.Add(Me.RTBFooterVisible)
        Me.RMGraphFooter.Name = "RMGraphFooter"
        Me.RMGraphFooter.Text = "Graph Footer"
        '
        'RibbonSeparator47
        '
        Me.RibbonSeparator47.Name = "RibbonSeparator47"
        '
        'RTBGraph2DHeader
        '
        Me.RTBGraph2DHeader.Name = "RTBGraph2DHeader"
        '
        'RTBGraph2DFooter
        '
        Me.RTBGraph2DFooter.Name = "RTBGraph2DFooter"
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
        'RBGraphOptions
        '
        Me.RBGraphOptions.Name = "RBGraphOptions"
        Me.RBGraphOptions.Text = "Graph Options"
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
        Me.RGGraph2D3DEffect.Name = "RGGraph2D3DEffect"
        Me.RGGraph2D3DEffect.Text = "Graph 2D3D Effect"
        '
        'RGFillStyleeAlpha
        '
        Me.RGFillStyleeAlpha.Name = "RGFillStyleeAlpha"
        Me.RGFillStyleeAlpha.Text = "Fill Stylee Alpha"
        '
        'RGVisualEffectsColors
        '
        Me.RGVisualEffectsColors.Items.Add(Me.RNBVisualEffectsStauration)
        Me.RGVisualEffectsColors.Name = "RGVisualEffectsColors"
        Me.RGVisualEffectsColors.Text = "Visual Effects Colors"
        '
        'RGVisualEffectsEdge
        '
        Me.RGVisualEffectsEdge.Name = "RGVisualEffectsEdge"
        Me.RGVisualEffectsEdge.Text = "Visual Effects Edge"
        '
        'RGVisualEffectsShadow
        '
        Me.RGVisualEffectsShadow.Name = "RGVisualEffectsShadow"
        Me.RGVisualEffectsShadow.Text = "Visual Effects Shadow"
        '
        'RGVisualEffectsLight
        '
        Me.RGVisualEffectsLight.Name = "RGVisualEffectsLight"
        Me.RGVisualEffectsLight.Text = "Visual Effects Light"
        '
        'RGVisualEffectsGradient
        '
        Me.RGVisualEffectsGradient.Name = "RGVisualEffectsGradient"
        Me.RGVisualEffectsGradient.Text = "Visual Effects Gradient"
        '
        'RGVisualEffectsShape
        '
        Me.RGVisualEffectsShape.Name = "RGVisualEffectsShape"
        Me.RGVisualEffectsShape.Text = "Visual Effects Shape"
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
        'RLSolution
        '
        Me.RLSolution.Name = "RLSolution"
        Me.RLSolution.Text = ""
        '
        'RibbonSeparator10
        '
        Me.RibbonSeparator10.Name = "RibbonSeparator10"
        '
        'RGPivotOptionsGraph2D
        '
        Me.RGPivotOptionsGraph2D.Name = "RGPivotOptionsGraph2D"
        Me.RGPivotOptionsGraph2D.Text = "Pivot Options Graph 2D"
        '
        'RSBPivotGraph2D
        '
        Me.RSBPivotGraph2D.Name = "RSBPivotGraph2D"
        Me.RSBPivotGraph2D.Text = "Pivot Graph 2D"
        '
        'RibbonSeparator21
        '
        Me.RibbonSeparator21.Name = "RibbonSeparator21"
        '
        'RSBPivotGraph3D
        '
        Me.RSBPivotGraph3D.Name = "RSBPivotGraph3D"
        Me.RSBPivotGraph3D.Text = "Pivot Graph 3D"
        '
        'RibbonSeparator11
        '
        Me.RibbonSeparator11.Name = "RibbonSeparator11"
        '
        'RBMDXBuilder
        '
        Me.RBMDXBuilder.Name = "RBMDXBuilder"
        Me.RBMDXBuilder.Text = "MDX Builder"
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
        'RGSnapShot
        '
        Me.RGSnapShot.Items.Add(Me.RBSnapShot)
        Me.RGSnapShot.Items.Add(Me.RibbonSeparator50)
        Me.RGSnapShot.Items.Add(Me.RibbonSeparator19)
        Me.RGSnapShot.Items.Add(Me.RibbonSeparator18)
        Me.RGSnapShot.Name = "RGSnapShot"
        Me.RGSnapShot.Text = "Snap Shot"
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
        'RTData
        '
        Me.RTData.Groups.Add(Me.RGPivotDataGeneral)
        Me.RTData.Groups.Add(Me.RGPivotDataView)
        Me.RTData.Groups.Add(Me.RGPivotDataSubcube)
        Me.RTData.Name = "RTData"
        Me.RTData.Text = "Data"
        '
        'RGSaveAs
        '
        Me.RGSaveAs.Items.Add(Me.RBSaveAsPowerPanels)
        Me.RGSaveAs.Items.Add(Me.RibbonSeparator101)
        Me.RGSaveAs.Items.Add(Me.RBSaveAsExcel)
        Me.RGSaveAs.Items.Add(Me.RibbonSeparator71)
        Me.RGSaveAs.Items.Add(Me.RBNewSheetSingle)
        Me.RGSaveAs.Items.Add(Me.RBNewSheetDashBoard)
        Me.RGSaveAs.Items.Add(Me.RBDeleteActiveSheet)
        Me.RGSaveAs.Items.Add(Me.RBDeleteNonActiveSheet)
        Me.RGSaveAs.Name = "RGSaveAs"
        Me.RGSaveAs.Text = "Save As"
        '
        'RBSaveAsPowerPanels
        '
        Me.RBSaveAsPowerPanels.Name = "RBSaveAsPowerPanels"
        Me.RBSaveAsPowerPanels.Text = "Save As Power Panels"
        '
        'RibbonSeparator101
        '
        Me.RibbonSeparator101.Name = "RibbonSeparator101"
        '
        'RBSaveAsExcel
        '
        Me.RBSaveAsExcel.Name = "RBSaveAsExcel"
        Me.RBSaveAsExcel.Text = "Save As Excel"
        '
        'RGSegmentationAnalysisSettings
        '
        Me.RGSegmentationAnalysisSettings.Name = "RGSegmentationAnalysisSettings"
        Me.RGSegmentationAnalysisSettings.Text = "Segmentation Analysis Settings"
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
        'MenuNewWindowInSheet
        '
        Me.MenuNewWindowInSheet.Name = "MenuNewWindowInSheet"
        Me.MenuNewWindowInSheet.Text = "New Window In Sheet"
        '
        'MenuNewWindowInReport
        '
        Me.MenuNewWindowInReport.Name = "MenuNewWindowInReport"
        Me.MenuNewWindowInReport.Text = "New Window In Report"
        '
        'MenuNewWindowInWindow
        '
        Me.MenuNewWindowInWindow.Name = "MenuNewWindowInWindow"
        Me.MenuNewWindowInWindow.Text = "New Window In Window"
        '
        'MenuClear
        '
        Me.MenuClear.Name = "MenuClear"
        Me.MenuClear.Text = "Clear"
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
        'RGRename
        '
        Me.RGRename.Items.Add(Me.RSBRefresh)
        Me.RGRename.Items.Add(Me.RLRefresh)
        Me.RGRename.Items.Add(Me.RSBRename)
        Me.RGRename.Items.Add(Me.RLRename)
        Me.RGRename.Name = "RGRename"
        Me.RGRename.Text = "Rename"
        '
        'RSBRename
        '
        Me.RSBRename.Items.Add(Me.RBRenamePanel)
        Me.RSBRename.Items.Add(Me.RBRenameSheet)
        Me.RSBRename.Name = "RSBRename"
        Me.RSBRename.Text = "Rename"
        '
        'RLRename
        '
        Me.RLRename.Name = "RLRename"
        Me.RLRename.Text = "Rename"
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
        'RGClipboard
        '
        Me.RGClipboard.Items.Add(Me.RSBFind)
        Me.RGClipboard.Items.Add(Me.RSBPaste)
        Me.RGClipboard.Items.Add(Me.RibbonSeparator15)
        Me.RGClipboard.Items.Add(Me.RSBCopy)
        Me.RGClipboard.Items.Add(Me.RBShowComments)
        Me.RGClipboard.Name = "RGClipboard"
        Me.RGClipboard.Text = "Clipboard"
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
        'RibbonSeparator19
        '
        Me.RibbonSeparator19.Name = "RibbonSeparator19"
        '
        'RBPastePanelMembers
        '
        Me.RBPastePanelMembers.Name = "RBPastePanelMembers"
        Me.RBPastePanelMembers.Text = "Paste Panel Members"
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
        'RibbonSeparator18
        '
        Me.RibbonSeparator18.Name = "RibbonSeparator18"
        '
        'RBCopyPanelMembers
        '
        Me.RBCopyPanelMembers.Name = "RBCopyPanelMembers"
        Me.RBCopyPanelMembers.Text = "Copy Panel Members"
        '
        'RCBFontSize
        '
        Me.RCBFontSize.Name = "RCBFontSize"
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
        'RTBAlignVertical
        '
        Me.RTBAlignVertical.Items.Add(Me.RibbonToggleGroup1)
        Me.RTBAlignVertical.Name = "RTBAlignVertical"
        '
        'RTBAlignHorizontal
        '
        Me.RTBAlignHorizontal.Items.Add(Me.RibbonToggleGroup2)
        Me.RTBAlignHorizontal.Name = "RTBAlignHorizontal"
        '
        'RibbonToggleGroup1
        '
        Me.RibbonToggleGroup1.Items.Add(Me.RTBTop)
        Me.RibbonToggleGroup1.Items.Add(Me.RTBMiddle)
        Me.RibbonToggleGroup1.Items.Add(Me.RTBBottom)
        Me.RibbonToggleGroup1.Name = "RibbonToggleGroup1"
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
        'RibbonToggleGroup2
        '
        Me.RibbonToggleGroup2.Items.Add(Me.RTBNear)
        Me.RibbonToggleGroup2.Items.Add(Me.RTBCenter)
        Me.RibbonToggleGroup2.Items.Add(Me.RTBFar)
        Me.RibbonToggleGroup2.Name = "RibbonToggleGroup2"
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
        'RGSparklineRankTrend
        '
        Me.RGSparklineRankTrend.Name = "RGSparklineRankTrend"
        Me.RGSparklineRankTrend.Text = "Sparkline Rank Trend"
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
        'RGGraphGroup
        '
        Me.RGGraphGroup.Name = "RGGraphGroup"
        Me.RGGraphGroup.Text = "Graph Group"
        '
        'RGGraphType
        '
        Me.RGGraphType.Items.Add(Me.RMGraphTypeArea)
        Me.RGGraphType.Items.Add(Me.GraphType2DOthers)
        Me.RGGraphType.Items.Add(Me.GraphType2DColumn)
        Me.RGGraphType.Items.Add(Me.GraphType2DLine)
        Me.RGGraphType.Items.Add(Me.GraphType2DPie)
        Me.RGGraphType.Items.Add(Me.GraphType2DBar)
        Me.RGGraphType.Items.Add(Me.GraphType2DScatter)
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
        'GraphType2DScatter
        '
        Me.GraphType2DScatter.Name = "GraphType2DScatter"
        Me.GraphType2DScatter.Text = "2D Scatter"
        '
        'RSBNewSheet
        '
        Me.RSBNewSheet.Name = "RSBNewSheet"
        Me.RSBNewSheet.Text = "New Sheet"
        '
        'RSBDeleteSheet
        '
        Me.RSBDeleteSheet.Name = "RSBDeleteSheet"
        Me.RSBDeleteSheet.Text = "Delete Sheet"
        '
        'RBDuplicateSheet
        '
        Me.RBDuplicateSheet.Name = "RBDuplicateSheet"
        Me.RBDuplicateSheet.Text = "Duplicate Sheet"
        '
        'RibbonSeparator23
        '
        Me.RibbonSeparator23.Name = "RibbonSeparator23"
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
        'RSCurrentReport5
        '
        Me.RSCurrentReport5.Name = "RSCurrentReport5"
        Me.RSCurrentReport5.Text = "Current Report"
        '
        'RCBWindowAllowCascading
        '
        Me.RCBWindowAllowCascading.Name = "RCBWindowAllowCascading"
        Me.RCBWindowAllowCascading.Text = "Window Allow Cascading"
        '
        'RibbonSeparator71
        '
        Me.RibbonSeparator71.Name = "RibbonSeparator71"
        '
        'RBShowComments
        '
        Me.RBShowComments.Name = "RBShowComments"
        Me.RBShowComments.Text = "Show Comments"
        '
        'RLSheetType
        '
        Me.RLSheetType.Name = "RLSheetType"
        Me.RLSheetType.Text = "Sheet Type"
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
        'RLDeleteSheet
        '
        Me.RLDeleteSheet.Name = "RLDeleteSheet"
        Me.RLDeleteSheet.Text = "Delete Sheet"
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
        'RGSegmentationAnalysisConnectTo
        '
        Me.RGSegmentationAnalysisConnectTo.Name = "RGSegmentationAnalysisConnectTo"
        Me.RGSegmentationAnalysisConnectTo.Text = "Connect to"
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
        'RTBHeaderVisible
        '
        Me.RTBHeaderVisible.Name = "RTBHeaderVisible"
        Me.RTBHeaderVisible.Text = "Header Visible"
        '
        'RTBFooterVisible
        '
        Me.RTBFooterVisible.Name = "RTBFooterVisible"
        Me.RTBFooterVisible.Text = "Footer Visible"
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
        'PowerWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.DockingTabFill)
        Me.Controls.Add(Me.CommandDockLeft)
        Me.Controls.Add(Me.CommandDockRight)
        Me.Controls.Add(Me.CVSTatusBar)
        Me.Controls.Add(Me.CPRibbon)
        Me.Name = "PowerWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PowerWindow"
        CType(Me.RibbonBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CPRibbon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockingTabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockingTabFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockLeft.ResumeLayout(False)
        Me.DockingTabLeft.ResumeLayout(False)
        Me.CommandDockRight.ResumeLayout(False)
        Me.DockingTabRight.ResumeLayout(False)
        Me.DockingTabFill.ResumeLayout(False)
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
        AddHandler Me.RTBTop.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBMiddle.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBBottom.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBNear.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBCenter.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.RTBFar.Click, AddressOf Me.OnRTBAlignment
        AddHandler Me.Shown, AddressOf Me.PivotTableWindow_Shown
        AddHandler Me.RBHistoryFirst.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBHistoryPrevious.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBHistoryNext.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBHistoryLast.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBChangeDataSource.Click, AddressOf Me.RBChangeDataSource_Click
        AddHandler Me.DockingTabFill.SelectedIndexChanged, AddressOf Me.DockingTabFill_SelectedIndexChanged
        AddHandler Me.DockingTabFill.TabPageClosing, AddressOf Me.DockingTabFill_TabPageClosing
        AddHandler Me.DockingTabRight.SelectedIndexChanged, AddressOf Me.DockingTabRight_SelectedIndexChanged
        AddHandler Me.DockingTabRight.TabPageClosed, AddressOf Me.DockingTabRight_TabPageClosed
        AddHandler Me.DockingTabRight.TabPageClosing, AddressOf Me.DockingTabRight_TabPageClosing
        AddHandler Me.RSBConnectToCube.Click, AddressOf Me.RSBConnectToCube_Click
        AddHandler Me.RBGraphReset.Click, AddressOf Me.OnRBGraphReset
        AddHandler Me.RTBGraph2DHeader.TextChanged, AddressOf Me.OnRTBHeaderFooterTextChanged
        AddHandler Me.RTBGraph2DFooter.TextChanged, AddressOf Me.OnRTBHeaderFooterTextChanged
        AddHandler Me.RGGraphChartArea.DialogLauncherClick, AddressOf Me.RGGraphChartArea_DialogLauncherClick
        AddHandler Me.RGGraph3DSettings.DialogLauncherClick, AddressOf Me.RGGraph3DSettings_DialogLauncherClick
        AddHandler Me.MenuCopy.Click, AddressOf Me.OnMenuCopy
        AddHandler Me.MenuPaste.Click, AddressOf Me.OnMenuPaste
        AddHandler Me.RBCopyPanel.Click, AddressOf Me.OnRBCopyPanel
        AddHandler Me.RBCopyPanelMembers.Click, AddressOf Me.OnRBCopyPanelMembers
        AddHandler Me.RBPastePanelMembers.Click, AddressOf Me.OnRBPastePanelMembers
        AddHandler Me.RBPastePanel.Click, AddressOf Me.OnRBPastePanel
        AddHandler Me.MenuEdit.Click, AddressOf Me.OnMenuEdit
        AddHandler Me.MenuClear.Click, AddressOf Me.OnMenuClear
        AddHandler Me.MenuNewWindowInSheet.Click, AddressOf Me.OnMenuNewWindowInSheet
        AddHandler Me.MenuNewWindowInReport.Click, AddressOf Me.OnMenuNewWindowInReport
        AddHandler Me.MenuNewWindowInWindow.Click, AddressOf Me.OnMenuNewWindowInWindow
        AddHandler Me.RSBPivotGraph2D.Click, AddressOf Me.OnRSBPivotGraph2D
        AddHandler Me.RBPivotOptions.Click, AddressOf Me.RSBPivotOptions_Click
        AddHandler Me.RBPivotSwapAxis.Click, AddressOf Me.OnRBSwapAxis
        AddHandler Me.RBChangeDataSource.Click, AddressOf Me.OnChangeDataSource
        AddHandler Me.RBMDXBuilder.Click, AddressOf Me.OnRBMDXBuilder
        AddHandler Me.RSBFilterExplorer.Click, AddressOf Me.OnFilterExplorer
        AddHandler Me.RSBCubeExplorer.Click, AddressOf Me.OnCubeExplorer
    End Sub

#End Region
    ' The panel header menu items that CreatePanelHeaderMenus (PowerWindow.53) creates.
    Friend WithEvents MenuCopyPanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPastePanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPastePanelMembers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuClosePanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRefreshPanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPanelProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuNewWindowTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuNewWindowGraph As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuNewWindowGraph3D As System.Windows.Forms.ToolStripMenuItem

End Class
