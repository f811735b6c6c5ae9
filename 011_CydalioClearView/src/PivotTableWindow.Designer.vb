' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Partial Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PivotTableWindow))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.MenuHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.RCTPivot = New C1.Win.C1Ribbon.RibbonContextualTabGroup()
        Me.RTOptions = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGPivotOptionsDisplay = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotOptionsShowHide = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGPivotOptionsMore = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBPivotOptions = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGPivotOptionsEditor = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBShowEditor = New C1.Win.C1Ribbon.RibbonButton()
        Me.RTData = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSwapAxis = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBPivotSwapAxis = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBChangeDataSource = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator8 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBFind = New C1.Win.C1Ribbon.RibbonSplitButton()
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
        Me.RibbonGroup1 = New C1.Win.C1Ribbon.RibbonGroup()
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
        Me.RTSelectedField = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBPivotStyle = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RGFont = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTFont = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RCBFontNames = New C1.Win.C1Ribbon.RibbonFontComboBox()
        Me.RCBFontSize = New C1.Win.C1Ribbon.RibbonComboBox()
        Me.RTFontType = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RTGFontType = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RBBold = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBItalic = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBUnderline = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RibbonSeparator13 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBBackColor = New C1.Win.C1Ribbon.RibbonColorPicker()
        Me.RBForeColor = New C1.Win.C1Ribbon.RibbonColorPicker()
        Me.RGTextEffect = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTBTextEffectFlat = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBTextEffectInset = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBTextEffectRaised = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RGBorder = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RMBorders = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RGAlignment = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTBAlignVertical = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RibbonToggleGroup1 = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RTBTop = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBMiddle = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBBottom = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBAlignHorizontal = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RibbonToggleGroup2 = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RTBNear = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBCenter = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBFar = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RGTableStyles = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGHome = New C1.Win.C1Ribbon.RibbonGroup()
        Me.MenuSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator10 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuSaveasExcel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGHistory = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBHistoryFirst = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryPrevious = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryNext = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryLast = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGPivotInsertFunctions = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBInsertFunctionsTop = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBInsertFunctionsBottom = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator58 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBInsertFunctionsLeft = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RSBInsertFunctionsRight = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RGRefresh = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBRefresh = New C1.Win.C1Ribbon.RibbonButton()
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelServer = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelCube = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator9 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelInfo = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RLAverage = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RLCount = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RLSum = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.CommandDockLeft = New C1.Win.C1Command.C1CommandDock()
        Me.DockingTabLeft = New C1.Win.C1Command.C1DockingTab()
        Me.SPCubeObjects = New C1.Win.C1Command.C1DockingTabPage()
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl()
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage()
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage()
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage()
        Me.SPFilters = New C1.Win.C1Command.C1DockingTabPage()
        Me.CommandDockBottom = New C1.Win.C1Command.C1CommandDock()
        Me.TabBottom = New C1.Win.C1Command.C1DockingTab()
        Me.TPMDX = New C1.Win.C1Command.C1DockingTabPage()
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor()
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPTable = New Cydalio.Win.Controls.SmartPanel()
        Me.ReportTableStyle = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock()
        Me.DockingTabRight = New C1.Win.C1Command.C1DockingTab()
        Me.RMExceptionsView = New C1.Win.C1Ribbon.RibbonMenu()
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockLeft.SuspendLayout()
        CType(Me.DockingTabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DockingTabLeft.SuspendLayout()
        Me.SPCubeObjects.SuspendLayout()
        CType(Me.CommandDockBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockBottom.SuspendLayout()
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBottom.SuspendLayout()
        Me.TPMDX.SuspendLayout()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockRight.SuspendLayout()
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.ContextualTabGroups.Add(Me.RCTPivot)
        Me.C1Ribbon1.ContextualTabGroups.Add(Me.RCTAnalysis)
        Me.C1Ribbon1.ContextualTabGroups.Add(Me.RCTTable)
        Me.C1Ribbon1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(792, 152)
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.ColoredButton = CType(6, C1.Win.C1Ribbon.ColoredButton)
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Text = "Pivot"
        Me.RibbonApplicationMenu1.Visible = False
        Me.RibbonApplicationMenu1.WideDropDown = True
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Items.Add(Me.MenuHelp)
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'MenuHelp
        '
        Me.MenuHelp.Name = "MenuHelp"
        Me.MenuHelp.SmallImage = CType(resources.GetObject("MenuHelp.SmallImage"), System.Drawing.Image)
        '
        'RCTPivot
        '
        Me.RCTPivot.Name = "RCTPivot"
        Me.RCTPivot.Tabs.Add(Me.RTOptions)
        Me.RCTPivot.Tabs.Add(Me.RTData)
        Me.RCTPivot.Text = "Pivot"
        '
        'RTOptions
        '
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsDisplay)
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsShowHide)
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsMore)
        Me.RTOptions.Groups.Add(Me.RGPivotOptionsEditor)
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
        'RGPivotOptionsMore
        '
        Me.RGPivotOptionsMore.Items.Add(Me.RSBPivotOptions)
        Me.RGPivotOptionsMore.Name = "RGPivotOptionsMore"
        Me.RGPivotOptionsMore.Text = "Options"
        '
        'RSBPivotOptions
        '
        Me.RSBPivotOptions.CanBeAddedToQat = False
        Me.RSBPivotOptions.LargeImage = CType(resources.GetObject("RSBPivotOptions.LargeImage"), System.Drawing.Image)
        Me.RSBPivotOptions.Name = "RSBPivotOptions"
        Me.RSBPivotOptions.SmallImage = CType(resources.GetObject("RSBPivotOptions.SmallImage"), System.Drawing.Image)
        Me.RSBPivotOptions.Text = "More..."
        Me.RSBPivotOptions.ToolTip = "<b>Options</b>" & vbCrLf & "<hr noshade size=1 color=lightBlue>" & vbCrLf & "Configure options to control the active panel report."
        '
        'RGPivotOptionsEditor
        '
        Me.RGPivotOptionsEditor.Items.Add(Me.RBShowEditor)
        Me.RGPivotOptionsEditor.Name = "RGPivotOptionsEditor"
        Me.RGPivotOptionsEditor.Text = "Editor"
        '
        'RBShowEditor
        '
        Me.RBShowEditor.CanBeAddedToQat = False
        Me.RBShowEditor.LargeImage = CType(resources.GetObject("RBShowEditor.LargeImage"), System.Drawing.Image)
        Me.RBShowEditor.Name = "RBShowEditor"
        Me.RBShowEditor.Text = "Editor"
        Me.RBShowEditor.ToolTip = resources.GetString("RBShowEditor.ToolTip")
        '
        'RTData
        '
        Me.RTData.Groups.Add(Me.RGSwapAxis)
        Me.RTData.Groups.Add(Me.RGPivotDataRowAxis)
        Me.RTData.Groups.Add(Me.RGPivotDataColumnAxis)
        Me.RTData.Groups.Add(Me.RGPivotDataFilterAxis)
        Me.RTData.Name = "RTData"
        Me.RTData.Text = "Data"
        '
        'RGSwapAxis
        '
        Me.RGSwapAxis.Items.Add(Me.RBPivotSwapAxis)
        Me.RGSwapAxis.Items.Add(Me.RibbonSeparator1)
        Me.RGSwapAxis.Items.Add(Me.RBChangeDataSource)
        Me.RGSwapAxis.Items.Add(Me.RibbonSeparator8)
        Me.RGSwapAxis.Items.Add(Me.RSBFind)
        Me.RGSwapAxis.Name = "RGSwapAxis"
        Me.RGSwapAxis.Text = "General"
        '
        'RBPivotSwapAxis
        '
        Me.RBPivotSwapAxis.CanBeAddedToQat = False
        Me.RBPivotSwapAxis.LargeImage = CType(resources.GetObject("RBPivotSwapAxis.LargeImage"), System.Drawing.Image)
        Me.RBPivotSwapAxis.Name = "RBPivotSwapAxis"
        Me.RBPivotSwapAxis.Text = "Swap Axis"
        Me.RBPivotSwapAxis.ToolTip = "<b>Swap Axis</b><br>" & vbCrLf & "<hr noshade size=1 color=lightBlue>" & vbCrLf & "Switch the Row and Column Axis."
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
        'RibbonSeparator8
        '
        Me.RibbonSeparator8.Name = "RibbonSeparator8"
        '
        'RSBFind
        '
        Me.RSBFind.CanBeAddedToQat = False
        Me.RSBFind.LargeImage = CType(resources.GetObject("RSBFind.LargeImage"), System.Drawing.Image)
        Me.RSBFind.Name = "RSBFind"
        Me.RSBFind.SmallImage = CType(resources.GetObject("RSBFind.SmallImage"), System.Drawing.Image)
        Me.RSBFind.Text = "Find"
        '
        'RGPivotDataRowAxis
        '
        Me.RGPivotDataRowAxis.LauncherToolTip = resources.GetString("RGPivotDataRowAxis.LauncherToolTip")
        Me.RGPivotDataRowAxis.Name = "RGPivotDataRowAxis"
        Me.RGPivotDataRowAxis.Text = "Rows"
        '
        'RGPivotDataColumnAxis
        '
        Me.RGPivotDataColumnAxis.LauncherToolTip = resources.GetString("RGPivotDataColumnAxis.LauncherToolTip")
        Me.RGPivotDataColumnAxis.Name = "RGPivotDataColumnAxis"
        Me.RGPivotDataColumnAxis.Text = "Columns"
        '
        'RGPivotDataFilterAxis
        '
        Me.RGPivotDataFilterAxis.LauncherToolTip = resources.GetString("RGPivotDataFilterAxis.LauncherToolTip")
        Me.RGPivotDataFilterAxis.Name = "RGPivotDataFilterAxis"
        Me.RGPivotDataFilterAxis.Text = "Filters"
        '
        'RCTAnalysis
        '
        Me.RCTAnalysis.Color = CType(5, C1.Win.C1Ribbon.ContextualTabColor)
        Me.RCTAnalysis.Name = "RCTAnalysis"
        Me.RCTAnalysis.Tabs.Add(Me.RTConditionalAnalysis)
        Me.RCTAnalysis.Tabs.Add(Me.RTSegmentationAnalysis)
        Me.RCTAnalysis.Tabs.Add(Me.RTDistributionAnalysis)
        Me.RCTAnalysis.Text = "Analysis"
        '
        'RTConditionalAnalysis
        '
        Me.RTConditionalAnalysis.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.RTConditionalAnalysis.Groups.Add(Me.RGConditionalSelectedMeasure)
        Me.RTConditionalAnalysis.Groups.Add(Me.RGFormat)
        Me.RTConditionalAnalysis.Groups.Add(Me.RGHighlight)
        Me.RTConditionalAnalysis.Groups.Add(Me.RGDatabars)
        Me.RTConditionalAnalysis.Groups.Add(Me.RGIconSets)
        Me.RTConditionalAnalysis.Groups.Add(Me.RibbonGroup1)
        Me.RTConditionalAnalysis.Name = "RTConditionalAnalysis"
        Me.RTConditionalAnalysis.Text = "Conditional"
        '
        'RGConditionalSelectedMeasure
        '
        Me.RGConditionalSelectedMeasure.HasLauncher = True
        Me.RGConditionalSelectedMeasure.Items.Add(Me.RSBConditionalMeasure)
        Me.RGConditionalSelectedMeasure.Name = "RGConditionalSelectedMeasure"
        Me.RGConditionalSelectedMeasure.Text = "Selected Measure"
        '
        'RSBConditionalMeasure
        '
        Me.RSBConditionalMeasure.Name = "RSBConditionalMeasure"
        Me.RSBConditionalMeasure.Text = "(none)"
        '
        'RGFormat
        '
        Me.RGFormat.Items.Add(Me.RMFormat)
        Me.RGFormat.Name = "RGFormat"
        Me.RGFormat.Text = "Format"
        '
        'RMFormat
        '
        Me.RMFormat.Name = "RMFormat"
        Me.RMFormat.Text = "Format"
        Me.RMFormat.TextImageRelation = CType(1, C1.Win.C1Ribbon.TextImageRelation)
        '
        'RGHighlight
        '
        Me.RGHighlight.HasLauncher = True
        Me.RGHighlight.Items.Add(Me.RSBExceptionsAnalysis)
        Me.RGHighlight.Items.Add(Me.RibbonSeparator28)
        Me.RGHighlight.Items.Add(Me.RMExceptionsEdit)
        Me.RGHighlight.Items.Add(Me.RMExceptionsRemove)
        Me.RGHighlight.Items.Add(Me.RMExceptionsView)
        Me.RGHighlight.Name = "RGHighlight"
        Me.RGHighlight.Text = "HighLight"
        '
        'RSBExceptionsAnalysis
        '
        Me.RSBExceptionsAnalysis.LargeImage = CType(resources.GetObject("RSBExceptionsAnalysis.LargeImage"), System.Drawing.Image)
        Me.RSBExceptionsAnalysis.Name = "RSBExceptionsAnalysis"
        Me.RSBExceptionsAnalysis.Text = "HighLight"
        '
        'RibbonSeparator28
        '
        Me.RibbonSeparator28.Name = "RibbonSeparator28"
        '
        'RMExceptionsEdit
        '
        Me.RMExceptionsEdit.CanBeAddedToQat = False
        Me.RMExceptionsEdit.Name = "RMExceptionsEdit"
        Me.RMExceptionsEdit.Text = "Edit"
        '
        'RMExceptionsRemove
        '
        Me.RMExceptionsRemove.CanBeAddedToQat = False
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
        'RibbonGroup1
        '
        Me.RibbonGroup1.Name = "RibbonGroup1"
        Me.RibbonGroup1.Text = "Value Filters"
        '
        'RTSegmentationAnalysis
        '
        Me.RTSegmentationAnalysis.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.RTSegmentationAnalysis.Groups.Add(Me.RGSegmentationSelectedMeasure3)
        Me.RTSegmentationAnalysis.Groups.Add(Me.RGSegementationBasedOn3)
        Me.RTSegmentationAnalysis.Groups.Add(Me.RGSegementation3View)
        Me.RTSegmentationAnalysis.Name = "RTSegmentationAnalysis"
        Me.RTSegmentationAnalysis.Text = "Segmentation"
        '
        'RGSegmentationSelectedMeasure3
        '
        Me.RGSegmentationSelectedMeasure3.HasLauncher = True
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
        Me.RTDistributionAnalysis.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.RTDistributionAnalysis.Groups.Add(Me.RGDistributionSelectedMeasure)
        Me.RTDistributionAnalysis.Groups.Add(Me.RGLowArea)
        Me.RTDistributionAnalysis.Groups.Add(Me.RGHighArea)
        Me.RTDistributionAnalysis.Groups.Add(Me.RGReferencePoint)
        Me.RTDistributionAnalysis.Name = "RTDistributionAnalysis"
        Me.RTDistributionAnalysis.Text = "Distribution"
        '
        'RGDistributionSelectedMeasure
        '
        Me.RGDistributionSelectedMeasure.HasLauncher = True
        Me.RGDistributionSelectedMeasure.Name = "RGDistributionSelectedMeasure"
        Me.RGDistributionSelectedMeasure.Text = "Selected Measure"
        '
        'RGLowArea
        '
        Me.RGLowArea.Name = "RGLowArea"
        Me.RGLowArea.Text = "Group"
        '
        'RGHighArea
        '
        Me.RGHighArea.Name = "RGHighArea"
        Me.RGHighArea.Text = "Group"
        '
        'RGReferencePoint
        '
        Me.RGReferencePoint.Name = "RGReferencePoint"
        Me.RGReferencePoint.Text = "Group"
        '
        'RCTTable
        '
        Me.RCTTable.Color = CType(6, C1.Win.C1Ribbon.ContextualTabColor)
        Me.RCTTable.Name = "RCTTable"
        Me.RCTTable.Tabs.Add(Me.RTStyles)
        Me.RCTTable.Text = "Table"
        '
        'RTStyles
        '
        Me.RTStyles.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.RTStyles.Groups.Add(Me.RTSelectedField)
        Me.RTStyles.Groups.Add(Me.RGFont)
        Me.RTStyles.Groups.Add(Me.RGTextEffect)
        Me.RTStyles.Groups.Add(Me.RGBorder)
        Me.RTStyles.Groups.Add(Me.RGAlignment)
        Me.RTStyles.Groups.Add(Me.RGTableStyles)
        Me.RTStyles.Name = "RTStyles"
        Me.RTStyles.Text = "Styles"
        '
        'RTSelectedField
        '
        Me.RTSelectedField.HasLauncher = True
        Me.RTSelectedField.Items.Add(Me.RSBPivotStyle)
        Me.RTSelectedField.Name = "RTSelectedField"
        Me.RTSelectedField.Text = "Selected Field"
        '
        'RSBPivotStyle
        '
        Me.RSBPivotStyle.LargeImage = CType(resources.GetObject("RSBPivotStyle.LargeImage"), System.Drawing.Image)
        Me.RSBPivotStyle.Name = "RSBPivotStyle"
        Me.RSBPivotStyle.SmallImage = CType(resources.GetObject("RSBPivotStyle.SmallImage"), System.Drawing.Image)
        Me.RSBPivotStyle.Text = "(none)"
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
        Me.RCBFontNames.DropDownStyle = CType(1, C1.Win.C1Ribbon.RibbonComboBoxStyle)
        Me.RCBFontNames.MaxDropDownItems = 15
        Me.RCBFontNames.Name = "RCBFontNames"
        '
        'RCBFontSize
        '
        Me.RCBFontSize.Name = "RCBFontSize"
        Me.RCBFontSize.TextAreaWidth = 30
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
        Me.RBBold.SmallImage = CType(resources.GetObject("RBBold.SmallImage"), System.Drawing.Image)
        '
        'RBItalic
        '
        Me.RBItalic.Name = "RBItalic"
        Me.RBItalic.SmallImage = CType(resources.GetObject("RBItalic.SmallImage"), System.Drawing.Image)
        '
        'RBUnderline
        '
        Me.RBUnderline.Name = "RBUnderline"
        Me.RBUnderline.SmallImage = CType(resources.GetObject("RBUnderline.SmallImage"), System.Drawing.Image)
        '
        'RibbonSeparator13
        '
        Me.RibbonSeparator13.Name = "RibbonSeparator13"
        '
        'RBBackColor
        '
        Me.RBBackColor.Name = "RBBackColor"
        Me.RBBackColor.SmallImage = CType(resources.GetObject("RBBackColor.SmallImage"), System.Drawing.Image)
        Me.RBBackColor.ToolTip = "Fill Color"
        '
        'RBForeColor
        '
        Me.RBForeColor.Name = "RBForeColor"
        Me.RBForeColor.SmallImage = CType(resources.GetObject("RBForeColor.SmallImage"), System.Drawing.Image)
        Me.RBForeColor.ToolTip = "Fore Color"
        '
        'RGTextEffect
        '
        Me.RGTextEffect.Items.Add(Me.RTBTextEffectFlat)
        Me.RGTextEffect.Items.Add(Me.RTBTextEffectInset)
        Me.RGTextEffect.Items.Add(Me.RTBTextEffectRaised)
        Me.RGTextEffect.Name = "RGTextEffect"
        Me.RGTextEffect.Text = "Effects"
        '
        'RTBTextEffectFlat
        '
        Me.RTBTextEffectFlat.Name = "RTBTextEffectFlat"
        Me.RTBTextEffectFlat.Pressed = True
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
        'RGBorder
        '
        Me.RGBorder.Items.Add(Me.RMBorders)
        Me.RGBorder.Name = "RGBorder"
        Me.RGBorder.Text = "Border"
        '
        'RMBorders
        '
        Me.RMBorders.LargeImage = CType(resources.GetObject("RMBorders.LargeImage"), System.Drawing.Image)
        Me.RMBorders.Name = "RMBorders"
        Me.RMBorders.SmallImage = CType(resources.GetObject("RMBorders.SmallImage"), System.Drawing.Image)
        Me.RMBorders.Text = "Border"
        Me.RMBorders.ToolTip = "Borders"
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
        'RTBTop
        '
        Me.RTBTop.Name = "RTBTop"
        Me.RTBTop.Pressed = True
        Me.RTBTop.SmallImage = CType(resources.GetObject("RTBTop.SmallImage"), System.Drawing.Image)
        '
        'RTBMiddle
        '
        Me.RTBMiddle.Name = "RTBMiddle"
        Me.RTBMiddle.SmallImage = CType(resources.GetObject("RTBMiddle.SmallImage"), System.Drawing.Image)
        '
        'RTBBottom
        '
        Me.RTBBottom.Name = "RTBBottom"
        Me.RTBBottom.SmallImage = CType(resources.GetObject("RTBBottom.SmallImage"), System.Drawing.Image)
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
        'RTBNear
        '
        Me.RTBNear.Name = "RTBNear"
        Me.RTBNear.Pressed = True
        Me.RTBNear.SmallImage = CType(resources.GetObject("RTBNear.SmallImage"), System.Drawing.Image)
        '
        'RTBCenter
        '
        Me.RTBCenter.Name = "RTBCenter"
        Me.RTBCenter.SmallImage = CType(resources.GetObject("RTBCenter.SmallImage"), System.Drawing.Image)
        '
        'RTBFar
        '
        Me.RTBFar.Name = "RTBFar"
        Me.RTBFar.SmallImage = CType(resources.GetObject("RTBFar.SmallImage"), System.Drawing.Image)
        '
        'RGTableStyles
        '
        Me.RGTableStyles.Name = "RGTableStyles"
        Me.RGTableStyles.Text = "Table Styles"
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        Me.RibbonQat1.Visible = False
        '
        'RTHome
        '
        Me.RTHome.Groups.Add(Me.RGHome)
        Me.RTHome.Groups.Add(Me.RGHistory)
        Me.RTHome.Groups.Add(Me.RGPivotInsertFunctions)
        Me.RTHome.Groups.Add(Me.RGRefresh)
        Me.RTHome.Name = "RTHome"
        Me.RTHome.Text = "Home"
        '
        'RGHome
        '
        Me.RGHome.Items.Add(Me.MenuSave)
        Me.RGHome.Items.Add(Me.RibbonSeparator10)
        Me.RGHome.Items.Add(Me.MenuSaveasExcel)
        Me.RGHome.Name = "RGHome"
        Me.RGHome.Text = "Save as"
        '
        'MenuSave
        '
        Me.MenuSave.CanBeAddedToQat = False
        Me.MenuSave.LargeImage = CType(resources.GetObject("MenuSave.LargeImage"), System.Drawing.Image)
        Me.MenuSave.Name = "MenuSave"
        Me.MenuSave.SmallImage = CType(resources.GetObject("MenuSave.SmallImage"), System.Drawing.Image)
        Me.MenuSave.Text = "PowerPanels Report"
        '
        'RibbonSeparator10
        '
        Me.RibbonSeparator10.Name = "RibbonSeparator10"
        '
        'MenuSaveasExcel
        '
        Me.MenuSaveasExcel.CanBeAddedToQat = False
        Me.MenuSaveasExcel.LargeImage = CType(resources.GetObject("MenuSaveasExcel.LargeImage"), System.Drawing.Image)
        Me.MenuSaveasExcel.Name = "MenuSaveasExcel"
        Me.MenuSaveasExcel.Text = "Excel document"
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
        Me.RBHistoryFirst.CanBeAddedToQat = False
        Me.RBHistoryFirst.Name = "RBHistoryFirst"
        Me.RBHistoryFirst.Text = "First"
        Me.RBHistoryFirst.TextImageRelation = CType(1, C1.Win.C1Ribbon.TextImageRelation)
        '
        'RBHistoryPrevious
        '
        Me.RBHistoryPrevious.CanBeAddedToQat = False
        Me.RBHistoryPrevious.Name = "RBHistoryPrevious"
        Me.RBHistoryPrevious.SmallImage = CType(resources.GetObject("RBHistoryPrevious.SmallImage"), System.Drawing.Image)
        Me.RBHistoryPrevious.Text = "Previous"
        Me.RBHistoryPrevious.TextImageRelation = CType(1, C1.Win.C1Ribbon.TextImageRelation)
        '
        'RBHistoryNext
        '
        Me.RBHistoryNext.CanBeAddedToQat = False
        Me.RBHistoryNext.Name = "RBHistoryNext"
        Me.RBHistoryNext.SmallImage = CType(resources.GetObject("RBHistoryNext.SmallImage"), System.Drawing.Image)
        Me.RBHistoryNext.Text = "Next"
        Me.RBHistoryNext.TextImageRelation = CType(1, C1.Win.C1Ribbon.TextImageRelation)
        '
        'RBHistoryLast
        '
        Me.RBHistoryLast.CanBeAddedToQat = False
        Me.RBHistoryLast.Name = "RBHistoryLast"
        Me.RBHistoryLast.Text = "Last"
        Me.RBHistoryLast.TextImageRelation = CType(1, C1.Win.C1Ribbon.TextImageRelation)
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
        Me.RSBInsertFunctionsTop.CanBeAddedToQat = False
        Me.RSBInsertFunctionsTop.LargeImage = CType(resources.GetObject("RSBInsertFunctionsTop.LargeImage"), System.Drawing.Image)
        Me.RSBInsertFunctionsTop.Name = "RSBInsertFunctionsTop"
        Me.RSBInsertFunctionsTop.Text = "Top"
        '
        'RSBInsertFunctionsBottom
        '
        Me.RSBInsertFunctionsBottom.CanBeAddedToQat = False
        Me.RSBInsertFunctionsBottom.LargeImage = CType(resources.GetObject("RSBInsertFunctionsBottom.LargeImage"), System.Drawing.Image)
        Me.RSBInsertFunctionsBottom.Name = "RSBInsertFunctionsBottom"
        Me.RSBInsertFunctionsBottom.Text = "Bottom"
        '
        'RibbonSeparator58
        '
        Me.RibbonSeparator58.Name = "RibbonSeparator58"
        '
        'RSBInsertFunctionsLeft
        '
        Me.RSBInsertFunctionsLeft.CanBeAddedToQat = False
        Me.RSBInsertFunctionsLeft.LargeImage = CType(resources.GetObject("RSBInsertFunctionsLeft.LargeImage"), System.Drawing.Image)
        Me.RSBInsertFunctionsLeft.Name = "RSBInsertFunctionsLeft"
        Me.RSBInsertFunctionsLeft.Text = "Left"
        '
        'RSBInsertFunctionsRight
        '
        Me.RSBInsertFunctionsRight.CanBeAddedToQat = False
        Me.RSBInsertFunctionsRight.LargeImage = CType(resources.GetObject("RSBInsertFunctionsRight.LargeImage"), System.Drawing.Image)
        Me.RSBInsertFunctionsRight.Name = "RSBInsertFunctionsRight"
        Me.RSBInsertFunctionsRight.Text = "Right"
        '
        'RGRefresh
        '
        Me.RGRefresh.Items.Add(Me.RBRefresh)
        Me.RGRefresh.Name = "RGRefresh"
        Me.RGRefresh.Text = "Refresh"
        '
        'RBRefresh
        '
        Me.RBRefresh.CanBeAddedToQat = False
        Me.RBRefresh.LargeImage = CType(resources.GetObject("RBRefresh.LargeImage"), System.Drawing.Image)
        Me.RBRefresh.Name = "RBRefresh"
        Me.RBRefresh.SmallImage = CType(resources.GetObject("RBRefresh.SmallImage"), System.Drawing.Image)
        Me.RBRefresh.Text = "Refresh"
        '
        'CVSTatusBar
        '
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator7)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelServer)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator3)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelDatabase)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator4)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelCube)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator9)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelInfo)
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 671)
        Me.CVSTatusBar.Name = "CVSTatusBar"
        Me.CVSTatusBar.RightPaneItems.Add(Me.RLAverage)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator2)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RLCount)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator5)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RLSum)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator6)
        Me.CVSTatusBar.RightPaneItems.Add(Me.SBProgressBar)
        Me.CVSTatusBar.Size = New System.Drawing.Size(792, 23)
        Me.CVSTatusBar.Text = "StatusStrip1"
        '
        'SBPanelStatus
        '
        Me.SBPanelStatus.Name = "SBPanelStatus"
        Me.SBPanelStatus.Text = "Ready"
        '
        'RibbonSeparator7
        '
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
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
        'RibbonSeparator9
        '
        Me.RibbonSeparator9.Name = "RibbonSeparator9"
        '
        'SBPanelInfo
        '
        Me.SBPanelInfo.Name = "SBPanelInfo"
        '
        'RLAverage
        '
        Me.RLAverage.Name = "RLAverage"
        Me.RLAverage.Text = "Average:"
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'RLCount
        '
        Me.RLCount.Name = "RLCount"
        Me.RLCount.Text = "Count:"
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        '
        'RLSum
        '
        Me.RLSum.Name = "RLSum"
        Me.RLSum.Text = "Sum:"
        '
        'RibbonSeparator6
        '
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        '
        'SBProgressBar
        '
        Me.SBProgressBar.Name = "SBProgressBar"
        '
        'CommandDockLeft
        '
        Me.CommandDockLeft.Controls.Add(Me.DockingTabLeft)
        Me.CommandDockLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.CommandDockLeft.Id = 1
        Me.CommandDockLeft.Location = New System.Drawing.Point(0, 152)
        Me.CommandDockLeft.Name = "CommandDockLeft"
        Me.CommandDockLeft.Size = New System.Drawing.Size(200, 519)
        '
        'DockingTabLeft
        '
        Me.DockingTabLeft.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.DockingTabLeft.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DockingTabLeft.CanAutoHide = True
        Me.DockingTabLeft.CanMoveTabs = True
        Me.DockingTabLeft.Controls.Add(Me.SPCubeObjects)
        Me.DockingTabLeft.Controls.Add(Me.SPFilters)
        Me.DockingTabLeft.Location = New System.Drawing.Point(0, 0)
        Me.DockingTabLeft.Name = "DockingTabLeft"
        Me.DockingTabLeft.ShowCaption = True
        Me.DockingTabLeft.Size = New System.Drawing.Size(200, 519)
        Me.DockingTabLeft.TabIndex = 0
        Me.DockingTabLeft.TabSizeMode = CType(1, C1.Win.C1Command.TabSizeModeEnum)
        Me.DockingTabLeft.TabsSpacing = 5
        Me.DockingTabLeft.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.DockingTabLeft.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'SPCubeObjects
        '
        Me.SPCubeObjects.CaptionText = "Cube Objects"
        Me.SPCubeObjects.CaptionVisible = True
        Me.SPCubeObjects.Controls.Add(Me.TabCubeObjects)
        Me.SPCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.SPCubeObjects.Name = "SPCubeObjects"
        Me.SPCubeObjects.Size = New System.Drawing.Size(197, 494)
        Me.SPCubeObjects.TabIndex = 0
        Me.SPCubeObjects.Text = "Cube Objects"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabCubeObjects.BorderVisible = True
        Me.TabCubeObjects.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.TabCubeObjects.ContentMarginBottom = 0
        Me.TabCubeObjects.ContentMarginLeft = 0
        Me.TabCubeObjects.ContentMarginRight = 0
        Me.TabCubeObjects.ContentMarginTop = 0
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawBorder = False
        Me.TabCubeObjects.FlatBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabCubeObjects.FlatTabs = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.ForeColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabCubeObjects.HighlightColor = System.Drawing.Color.Transparent
        Me.TabCubeObjects.HotColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabCubeObjects.HotTrack = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 20)
        Me.TabCubeObjects.MenuColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.RaisedTabs = False
        Me.TabCubeObjects.RoundedTabs = True
        Me.TabCubeObjects.SelectedIndex = 0
        Me.TabCubeObjects.SelectedTab = Me.PageDimensions
        Me.TabCubeObjects.ShowToolTips = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 474)
        Me.TabCubeObjects.Style = CType(3, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCubeObjects.TabBorderColor = System.Drawing.Color.Transparent
        Me.TabCubeObjects.TabForeColor = System.Drawing.SystemColors.WindowText
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = CType(3, Cydalio.Win.Controls.TabLookEnum)
        Me.TabCubeObjects.TabTextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabCubeObjects.TextShadowColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageDimensions.BorderColor = System.Drawing.SystemColors.ControlText
        Me.PageDimensions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PageDimensions.HeaderImage = Nothing
        Me.PageDimensions.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Icon = Nothing
        Me.PageDimensions.ImageList = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 403)
        Me.PageDimensions.SmallImage = Nothing
        Me.PageDimensions.TabIndex = 0
        Me.PageDimensions.Text = "Dimensions"
        Me.PageDimensions.ToolTipText = ""
        '
        'PageMeasures
        '
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageMeasures.BorderColor = System.Drawing.SystemColors.ControlText
        Me.PageMeasures.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PageMeasures.HeaderImage = Nothing
        Me.PageMeasures.HeaderRectangle = New System.Drawing.Rectangle(1, 427, 195, 23)
        Me.PageMeasures.Icon = Nothing
        Me.PageMeasures.ImageList = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 403)
        Me.PageMeasures.SmallImage = Nothing
        Me.PageMeasures.TabIndex = 1
        Me.PageMeasures.Text = "Measures"
        Me.PageMeasures.ToolTipText = ""
        '
        'PageSets
        '
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageSets.BorderColor = System.Drawing.SystemColors.ControlText
        Me.PageSets.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PageSets.HeaderImage = Nothing
        Me.PageSets.HeaderRectangle = New System.Drawing.Rectangle(1, 450, 195, 23)
        Me.PageSets.Icon = Nothing
        Me.PageSets.ImageList = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 403)
        Me.PageSets.SmallImage = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Text = "Sets"
        Me.PageSets.ToolTipText = ""
        '
        'SPFilters
        '
        Me.SPFilters.CaptionVisible = True
        Me.SPFilters.Location = New System.Drawing.Point(0, 0)
        Me.SPFilters.Name = "SPFilters"
        Me.SPFilters.Size = New System.Drawing.Size(197, 494)
        Me.SPFilters.TabIndex = 1
        Me.SPFilters.Text = "Filters"
        '
        'CommandDockBottom
        '
        Me.CommandDockBottom.Controls.Add(Me.TabBottom)
        Me.CommandDockBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommandDockBottom.Id = 3
        Me.CommandDockBottom.Location = New System.Drawing.Point(200, 471)
        Me.CommandDockBottom.Name = "CommandDockBottom"
        Me.CommandDockBottom.Size = New System.Drawing.Size(392, 200)
        '
        'TabBottom
        '
        Me.TabBottom.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabBottom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabBottom.CanAutoHide = True
        Me.TabBottom.CanMoveTabs = True
        Me.TabBottom.Controls.Add(Me.TPMDX)
        Me.TabBottom.Location = New System.Drawing.Point(0, 0)
        Me.TabBottom.Name = "TabBottom"
        Me.TabBottom.ShowCaption = True
        Me.TabBottom.Size = New System.Drawing.Size(392, 200)
        Me.TabBottom.TabIndex = 0
        Me.TabBottom.TabSizeMode = CType(1, C1.Win.C1Command.TabSizeModeEnum)
        Me.TabBottom.TabsSpacing = 5
        Me.TabBottom.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabBottom.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'TPMDX
        '
        Me.TPMDX.CaptionVisible = True
        Me.TPMDX.Controls.Add(Me.MdxEditor)
        Me.TPMDX.Location = New System.Drawing.Point(0, 3)
        Me.TPMDX.Name = "TPMDX"
        Me.TPMDX.Size = New System.Drawing.Size(392, 172)
        Me.TPMDX.TabIndex = 2
        Me.TPMDX.Text = "MDX"
        '
        'MdxEditor
        '
        Me.MdxEditor.AutoScroll = True
        Me.MdxEditor.CausesValidation = True
        Me.MdxEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MdxEditor.Location = New System.Drawing.Point(0, 20)
        Me.MdxEditor.MdxQuery = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.OutliningEnabled = True
        Me.MdxEditor.Overwrite = False
        Me.MdxEditor.ReadOnly = False
        Me.MdxEditor.ShowIndentGuides = True
        Me.MdxEditor.ShowLineNumbers = True
        Me.MdxEditor.ShowSyntaxColors = True
        Me.MdxEditor.Size = New System.Drawing.Size(392, 152)
        Me.MdxEditor.TabIndex = 52
        Me.MdxEditor.UndoLimit = -1
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabMain.Controls.Add(Me.C1DockingTabPage1)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(200, 152)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.ShowSingleTab = False
        Me.TabMain.Size = New System.Drawing.Size(392, 319)
        Me.TabMain.TabIndex = 8
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.SPTable)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(0, 0)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(392, 318)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Page1"
        '
        'SPTable
        '
        Me.SPTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPTable.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPTable.ContentMarginBottom = 0
        Me.SPTable.ContentMarginLeft = 0
        Me.SPTable.ContentMarginRight = 0
        Me.SPTable.ContentMarginTop = 0
        Me.SPTable.Controls.Add(Me.ReportTableStyle)
        Me.SPTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPTable.DrawBorder = False
        Me.SPTable.FlatBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPTable.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPTable.GradientEnabled = True
        Me.SPTable.GradientMode = 0
        Me.SPTable.Location = New System.Drawing.Point(0, 0)
        Me.SPTable.Name = "SPTable"
        Me.SPTable.PanelCaption = ""
        Me.SPTable.PanelKey = "_DD929FF-5DF7-4898-B92E-332686661A4"
        Me.SPTable.PanelOpacity = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPTable.PanelResizable = True
        Me.SPTable.ShowHeader = False
        Me.SPTable.Size = New System.Drawing.Size(392, 318)
        Me.SPTable.SuperToolTip = Nothing
        Me.SPTable.TabIndex = 1
        '
        'ReportTableStyle
        '
        Me.ReportTableStyle.BackColor = System.Drawing.SystemColors.Control
        Me.ReportTableStyle.BorderColor = System.Drawing.SystemColors.ControlText
        Me.ReportTableStyle.Bounds = New System.Drawing.Rectangle(0, 0, 392, 21)
        Me.ReportTableStyle.Caption = ""
        Me.ReportTableStyle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ReportTableStyle.ForeColor = System.Drawing.Color.White
        Me.ReportTableStyle.Grid = Nothing
        Me.ReportTableStyle.GridReport = Nothing
        Me.ReportTableStyle.HeaderVisible = True
        Me.ReportTableStyle.ImageIndex = 3
        Me.ReportTableStyle.ShowClose = False
        Me.ReportTableStyle.ShowMenu = False
        Me.ReportTableStyle.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.ReportTableStyle.SuperToolTip = Nothing
        Me.ReportTableStyle.Text = "Table"
        Me.ReportTableStyle.ToolTipText = ""
        '
        'CommandDockRight
        '
        Me.CommandDockRight.Controls.Add(Me.DockingTabRight)
        Me.CommandDockRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.CommandDockRight.Id = 4
        Me.CommandDockRight.Location = New System.Drawing.Point(592, 152)
        Me.CommandDockRight.Name = "CommandDockRight"
        Me.CommandDockRight.Size = New System.Drawing.Size(200, 519)
        '
        'DockingTabRight
        '
        Me.DockingTabRight.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.DockingTabRight.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DockingTabRight.CanAutoHide = True
        Me.DockingTabRight.CanCloseTabs = True
        Me.DockingTabRight.CanMoveTabs = True
        Me.DockingTabRight.Location = New System.Drawing.Point(0, 0)
        Me.DockingTabRight.Name = "DockingTabRight"
        Me.DockingTabRight.ShowCaption = True
        Me.DockingTabRight.Size = New System.Drawing.Size(200, 519)
        Me.DockingTabRight.TabIndex = 0
        Me.DockingTabRight.TabSizeMode = CType(1, C1.Win.C1Command.TabSizeModeEnum)
        Me.DockingTabRight.TabsSpacing = 5
        Me.DockingTabRight.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.DockingTabRight.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'RMExceptionsView
        '
        Me.RMExceptionsView.CanBeAddedToQat = False
        Me.RMExceptionsView.Name = "RMExceptionsView"
        Me.RMExceptionsView.Text = "View"
        '
        'PivotTableWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 694)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.CommandDockBottom)
        Me.Controls.Add(Me.CommandDockRight)
        Me.Controls.Add(Me.CommandDockLeft)
        Me.Controls.Add(Me.CVSTatusBar)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "PivotTableWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OlapReport"
        Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockLeft.ResumeLayout(False)
        CType(Me.DockingTabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockingTabLeft.ResumeLayout(False)
        Me.SPCubeObjects.ResumeLayout(False)
        CType(Me.CommandDockBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockBottom.ResumeLayout(False)
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBottom.ResumeLayout(False)
        Me.TPMDX.ResumeLayout(False)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockRight.ResumeLayout(False)
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
