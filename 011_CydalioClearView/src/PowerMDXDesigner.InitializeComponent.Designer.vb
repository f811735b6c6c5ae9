Partial Class PowerMDXDesigner

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGeneral = New C1.Win.C1Ribbon.RibbonGroup()
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SBPanelServer = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelCube = New C1.Win.C1Ribbon.RibbonLabel()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.CommandDockLeft = New C1.Win.C1Command.C1CommandDock()
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab()
        Me.SPCubeDimensions = New C1.Win.C1Command.C1DockingTabPage()
        Me.CommandDockBottom = New C1.Win.C1Command.C1CommandDock()
        Me.TabBottom = New C1.Win.C1Command.C1DockingTab()
        Me.TPData = New C1.Win.C1Command.C1DockingTabPage()
        Me.TPFunctions = New C1.Win.C1Command.C1DockingTabPage()
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPVData = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPRowData = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeaderRow = New Cydalio.Win.Controls.CPHeader()
        Me.SPColumnData = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeaderColumn = New Cydalio.Win.Controls.CPHeader()
        Me.SPFilterData = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeaderFilter = New Cydalio.Win.Controls.CPHeader()
        Me.SPVFunctions = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPRowFunctions = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeaderRowFunctions = New Cydalio.Win.Controls.CPHeader()
        Me.SPColumnFunctions = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeaderColumnFunctions = New Cydalio.Win.Controls.CPHeader()
        Me.RGClear = New C1.Win.C1Ribbon.RibbonGroup()
        Me.MenuClear = New C1.Win.C1Ribbon.RibbonMenu()
        Me.MenuClearAll = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuClearRowData = New C1.Win.C1Ribbon.RibbonButton()
        Me.MenuClearColumnData = New C1.Win.C1Ribbon.RibbonButton()
        Me.MenuClearFilterData = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuClearRowFunctions = New C1.Win.C1Ribbon.RibbonButton()
        Me.MenuClearColumnFunctions = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGPivotOptions = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBPivotSwapAxis = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator8 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBPivotOptions = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.TPMDX = New C1.Win.C1Command.C1DockingTabPage()
        Me.MenuSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.MenuHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuExecute = New C1.Win.C1Ribbon.RibbonButton()
        Me.SPTable = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeader1 = New Cydalio.Win.Controls.CPHeader()
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock()
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RibbonSeparator9 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.SPMdxEditor = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeaderMdxCommand = New Cydalio.Win.Controls.CPHeader()
        Me.MdxEditor = New System.Windows.Forms.RichTextBox()
        Me.RGMeasureGroup = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCBMeasureGroup = New C1.Win.C1Ribbon.RibbonComboBox()
        Me.RGSecurityContext = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTBSecurityContextCurrent = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBSecurityContextOther = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBSecurityContextRoles = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RibbonSeparator10 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RTSecurityConextUser = New C1.Win.C1Ribbon.RibbonTextBox()
        Me.RBSecurityConextUsersSelect = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGHistory = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBHistoryFirst = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryPrevious = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryNext = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryLast = New C1.Win.C1Ribbon.RibbonButton()
        Me.RTSecurity = New C1.Win.C1Ribbon.RibbonTab()
        Me.TPSubcube = New C1.Win.C1Command.C1DockingTabPage()
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl()
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage()
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage()
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage()
        Me.SPSubcube = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderSubcube = New Cydalio.Win.Controls.CPHeader()
        Me.MenuClearSubcube = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator11 = New C1.Win.C1Ribbon.RibbonSeparator()
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SPVFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockLeft.SuspendLayout()
        Me.TabLeft.SuspendLayout()
        Me.SPCubeDimensions.SuspendLayout()
        Me.CommandDockBottom.SuspendLayout()
        Me.TabBottom.SuspendLayout()
        Me.TPData.SuspendLayout()
        Me.TPFunctions.SuspendLayout()
        Me.TabMain.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.SPVData.SuspendLayout()
        Me.SPRowData.SuspendLayout()
        Me.SPColumnData.SuspendLayout()
        Me.SPFilterData.SuspendLayout()
        Me.SPVFunctions.SuspendLayout()
        Me.SPRowFunctions.SuspendLayout()
        Me.SPColumnFunctions.SuspendLayout()
        Me.TPMDX.SuspendLayout()
        Me.SPTable.SuspendLayout()
        Me.CommandDockRight.SuspendLayout()
        Me.SPMdxEditor.SuspendLayout()
        Me.TPSubcube.SuspendLayout()
        Me.SPSubcube.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        Me.C1Ribbon1.Tabs.Add(Me.RTSecurity)
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Size = New System.Drawing.Size(792, 152)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.Visible = False
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Text = "Application Menu"
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Items.Add(Me.MenuHelp)
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Visible = False
        Me.RibbonQat1.Name = "RibbonQat1"
        '
        'RTHome
        '
        Me.RTHome.Groups.Add(Me.RGGeneral)
        Me.RTHome.Groups.Add(Me.RGClear)
        Me.RTHome.Groups.Add(Me.RGPivotOptions)
        Me.RTHome.Groups.Add(Me.RGMeasureGroup)
        Me.RTHome.Groups.Add(Me.RGHistory)
        Me.RTHome.Name = "RTHome"
        Me.RTHome.Text = "Home"
        '
        'RGGeneral
        '
        Me.RGGeneral.Items.Add(Me.MenuSave)
        Me.RGGeneral.Items.Add(Me.RibbonSeparator2)
        Me.RGGeneral.Items.Add(Me.MenuExecute)
        Me.RGGeneral.Name = "RGGeneral"
        Me.RGGeneral.Text = "General"
        '
        'CVSTatusBar
        '
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelServer)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator3)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelDatabase)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator4)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelCube)
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator7)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator9)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 671)
        Me.CVSTatusBar.Size = New System.Drawing.Size(792, 23)
        Me.CVSTatusBar.Name = "CVSTatusBar"
        '
        'SBPanelServer
        '
        Me.SBPanelServer.Text = "(Server)"
        Me.SBPanelServer.Name = "SBPanelServer"
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        '
        'SBPanelDatabase
        '
        Me.SBPanelDatabase.Text = "(Database)"
        Me.SBPanelDatabase.Name = "SBPanelDatabase"
        '
        'RibbonSeparator4
        '
        Me.RibbonSeparator4.Name = "RibbonSeparator4"
        '
        'SBPanelCube
        '
        Me.SBPanelCube.Text = "(Cube)"
        Me.SBPanelCube.Name = "SBPanelCube"
        '
        'ButtonOK
        '
        Me.ButtonOK.Text = "Accept"
        Me.ButtonOK.Name = "ButtonOK"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Text = "Cancel"
        '
        'CommandDockLeft
        '
        Me.CommandDockLeft.Controls.Add(Me.TabLeft)
        Me.CommandDockLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.CommandDockLeft.Id = 1
        Me.CommandDockLeft.Location = New System.Drawing.Point(0, 152)
        Me.CommandDockLeft.Size = New System.Drawing.Size(200, 519)
        Me.CommandDockLeft.Name = "CommandDockLeft"
        '
        'TabLeft
        '
        Me.TabLeft.Controls.Add(Me.SPCubeDimensions)
        Me.TabLeft.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabLeft.ShowCaption = True
        Me.TabLeft.TabIndex = 0
        Me.TabLeft.Name = "TabLeft"
        '
        'SPCubeDimensions
        '
        Me.SPCubeDimensions.Controls.Add(Me.TabCubeObjects)
        Me.SPCubeDimensions.CaptionText = "Cube Objects"
        Me.SPCubeDimensions.CaptionVisible = True
        Me.SPCubeDimensions.Text = "Objects"
        Me.SPCubeDimensions.Name = "SPCubeDimensions"
        '
        'CommandDockBottom
        '
        Me.CommandDockBottom.Controls.Add(Me.TabBottom)
        Me.CommandDockBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommandDockBottom.Id = 2
        Me.CommandDockBottom.Location = New System.Drawing.Point(200, 471)
        Me.CommandDockBottom.Size = New System.Drawing.Size(592, 200)
        Me.CommandDockBottom.Name = "CommandDockBottom"
        '
        'TabBottom
        '
        Me.TabBottom.Controls.Add(Me.TPData)
        Me.TabBottom.Controls.Add(Me.TPFunctions)
        Me.TabBottom.Controls.Add(Me.TPSubcube)
        Me.TabBottom.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabBottom.TabIndex = 0
        Me.TabBottom.Name = "TabBottom"
        '
        'TPData
        '
        Me.TPData.Controls.Add(Me.SPVData)
        Me.TPData.Text = "Data"
        Me.TPData.Name = "TPData"
        '
        'TPFunctions
        '
        Me.TPFunctions.Controls.Add(Me.SPVFunctions)
        Me.TPFunctions.Text = "Functions"
        Me.TPFunctions.Name = "TPFunctions"
        '
        'TabMain
        '
        Me.TabMain.Controls.Add(Me.C1DockingTabPage1)
        Me.TabMain.Controls.Add(Me.TPMDX)
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.ShowTabs = False
        Me.TabMain.TabIndex = 8
        Me.TabMain.Name = "TabMain"
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.SPTable)
        Me.C1DockingTabPage1.Text = "Results"
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        '
        'SPVData
        '
        Me.SPVData.SmartPanels.Add(Me.SPRowData)
        Me.SPVData.SmartPanels.Add(Me.SPColumnData)
        Me.SPVData.SmartPanels.Add(Me.SPFilterData)
        Me.SPVData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVData.Name = "SPVData"
        '
        'SPRowData
        '
        Me.SPRowData.CPHeaders.Add(Me.CPHeaderRow)
        Me.SPRowData.SmartPanelViewer = Me.SPVData
        Me.SPRowData.Name = "SPRowData"
        '
        'CPHeaderRow
        '
        Me.CPHeaderRow.Text = "Rows"
        '
        'SPColumnData
        '
        Me.SPColumnData.CPHeaders.Add(Me.CPHeaderColumn)
        Me.SPColumnData.SmartPanelViewer = Me.SPVData
        Me.SPColumnData.Name = "SPColumnData"
        '
        'CPHeaderColumn
        '
        Me.CPHeaderColumn.Text = "Columns"
        '
        'SPFilterData
        '
        Me.SPFilterData.CPHeaders.Add(Me.CPHeaderFilter)
        Me.SPFilterData.SmartPanelViewer = Me.SPVData
        Me.SPFilterData.Name = "SPFilterData"
        '
        'CPHeaderFilter
        '
        Me.CPHeaderFilter.Text = "Filters"
        '
        'SPVFunctions
        '
        Me.SPVFunctions.SmartPanels.Add(Me.SPRowFunctions)
        Me.SPVFunctions.SmartPanels.Add(Me.SPColumnFunctions)
        Me.SPVFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVFunctions.Name = "SPVFunctions"
        '
        'SPRowFunctions
        '
        Me.SPRowFunctions.CPHeaders.Add(Me.CPHeaderRowFunctions)
        Me.SPRowFunctions.SmartPanelViewer = Me.SPVFunctions
        Me.SPRowFunctions.Name = "SPRowFunctions"
        '
        'CPHeaderRowFunctions
        '
        Me.CPHeaderRowFunctions.Text = "Row Functions"
        '
        'SPColumnFunctions
        '
        Me.SPColumnFunctions.CPHeaders.Add(Me.CPHeaderColumnFunctions)
        Me.SPColumnFunctions.SmartPanelViewer = Me.SPVFunctions
        Me.SPColumnFunctions.Name = "SPColumnFunctions"
        '
        'CPHeaderColumnFunctions
        '
        Me.CPHeaderColumnFunctions.Text = "Column Functions"
        '
        'RGClear
        '
        Me.RGClear.Items.Add(Me.MenuClear)
        Me.RGClear.Name = "RGClear"
        Me.RGClear.Text = "Clear"
        '
        'MenuClear
        '
        Me.MenuClear.Items.Add(Me.MenuClearAll)
        Me.MenuClear.Items.Add(Me.RibbonSeparator5)
        Me.MenuClear.Items.Add(Me.MenuClearRowData)
        Me.MenuClear.Items.Add(Me.MenuClearColumnData)
        Me.MenuClear.Items.Add(Me.MenuClearFilterData)
        Me.MenuClear.Items.Add(Me.RibbonSeparator6)
        Me.MenuClear.Items.Add(Me.MenuClearRowFunctions)
        Me.MenuClear.Items.Add(Me.MenuClearColumnFunctions)
        Me.MenuClear.Items.Add(Me.MenuClearSubcube)
        Me.MenuClear.Items.Add(Me.RibbonSeparator11)
        Me.MenuClear.Name = "MenuClear"
        Me.MenuClear.Text = "Clear"
        '
        'MenuClearAll
        '
        Me.MenuClearAll.Name = "MenuClearAll"
        Me.MenuClearAll.Text = "Clear All"
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        '
        'MenuClearRowData
        '
        Me.MenuClearRowData.Name = "MenuClearRowData"
        Me.MenuClearRowData.Text = "Clear Row Data"
        '
        'MenuClearColumnData
        '
        Me.MenuClearColumnData.Name = "MenuClearColumnData"
        Me.MenuClearColumnData.Text = "Clear Column Data"
        '
        'MenuClearFilterData
        '
        Me.MenuClearFilterData.Name = "MenuClearFilterData"
        Me.MenuClearFilterData.Text = "Clear Filter Data"
        '
        'RibbonSeparator6
        '
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        '
        'MenuClearRowFunctions
        '
        Me.MenuClearRowFunctions.Name = "MenuClearRowFunctions"
        Me.MenuClearRowFunctions.Text = "Clear Row Functions"
        '
        'MenuClearColumnFunctions
        '
        Me.MenuClearColumnFunctions.Name = "MenuClearColumnFunctions"
        Me.MenuClearColumnFunctions.Text = "Clear Column Functions"
        '
        'RGPivotOptions
        '
        Me.RGPivotOptions.Items.Add(Me.RBPivotSwapAxis)
        Me.RGPivotOptions.Items.Add(Me.RibbonSeparator8)
        Me.RGPivotOptions.Items.Add(Me.RSBPivotOptions)
        Me.RGPivotOptions.Name = "RGPivotOptions"
        Me.RGPivotOptions.Text = "Pivot Options"
        '
        'RBPivotSwapAxis
        '
        Me.RBPivotSwapAxis.Name = "RBPivotSwapAxis"
        Me.RBPivotSwapAxis.Text = "Pivot Swap Axis"
        '
        'RibbonSeparator8
        '
        Me.RibbonSeparator8.Name = "RibbonSeparator8"
        '
        'RSBPivotOptions
        '
        Me.RSBPivotOptions.Name = "RSBPivotOptions"
        Me.RSBPivotOptions.Text = "Pivot Options"
        '
        'TPMDX
        '
        Me.TPMDX.Controls.Add(Me.SPMdxEditor)
        Me.TPMDX.Text = "MDX"
        Me.TPMDX.Name = "TPMDX"
        '
        'MenuSave
        '
        Me.MenuSave.Text = "Save as..."
        Me.MenuSave.Name = "MenuSave"
        '
        'MenuHelp
        '
        Me.MenuHelp.Text = "Help"
        Me.MenuHelp.Name = "MenuHelp"
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'MenuExecute
        '
        Me.MenuExecute.Name = "MenuExecute"
        Me.MenuExecute.Text = "Execute"
        '
        'SPTable
        '
        Me.SPTable.CPHeaders.Add(Me.CPHeader1)
        Me.SPTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPTable.Name = "SPTable"
        '
        'CPHeader1
        '
        Me.CPHeader1.Text = "Table Results"
        '
        'CommandDockRight
        '
        Me.CommandDockRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.CommandDockRight.Id = 3
        Me.CommandDockRight.Location = New System.Drawing.Point(792, 152)
        Me.CommandDockRight.Size = New System.Drawing.Size(0, 319)
        Me.CommandDockRight.Name = "CommandDockRight"
        '
        'SBPanelStatus
        '
        Me.SBPanelStatus.Text = ""
        Me.SBPanelStatus.Name = "SBPanelStatus"
        '
        'RibbonSeparator7
        '
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
        '
        'RibbonSeparator9
        '
        Me.RibbonSeparator9.Name = "RibbonSeparator9"
        '
        'SBProgressBar
        '
        Me.SBProgressBar.Name = "SBProgressBar"
        '
        'SPMdxEditor
        '
        Me.SPMdxEditor.CPHeaders.Add(Me.CPHeaderMdxCommand)
        Me.SPMdxEditor.Controls.Add(Me.MdxEditor)
        Me.SPMdxEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPMdxEditor.Name = "SPMdxEditor"
        '
        'CPHeaderMdxCommand
        '
        Me.CPHeaderMdxCommand.Text = "MDX"
        '
        'MdxEditor
        '
        Me.MdxEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MdxEditor.Name = "MdxEditor"
        '
        'RGMeasureGroup
        '
        Me.RGMeasureGroup.Items.Add(Me.RCBMeasureGroup)
        Me.RGMeasureGroup.Name = "RGMeasureGroup"
        Me.RGMeasureGroup.Text = "Measure Group"
        '
        'RCBMeasureGroup
        '
        Me.RCBMeasureGroup.Name = "RCBMeasureGroup"
        '
        'RGSecurityContext
        '
        Me.RGSecurityContext.Items.Add(Me.RTBSecurityContextCurrent)
        Me.RGSecurityContext.Items.Add(Me.RTBSecurityContextOther)
        Me.RGSecurityContext.Items.Add(Me.RTBSecurityContextRoles)
        Me.RGSecurityContext.Items.Add(Me.RibbonSeparator10)
        Me.RGSecurityContext.Items.Add(Me.RTSecurityConextUser)
        Me.RGSecurityContext.Items.Add(Me.RBSecurityConextUsersSelect)
        Me.RGSecurityContext.Name = "RGSecurityContext"
        Me.RGSecurityContext.Text = "Security Context"
        '
        'RTBSecurityContextCurrent
        '
        Me.RTBSecurityContextCurrent.Name = "RTBSecurityContextCurrent"
        Me.RTBSecurityContextCurrent.Text = "Security Context Current"
        '
        'RTBSecurityContextOther
        '
        Me.RTBSecurityContextOther.Name = "RTBSecurityContextOther"
        Me.RTBSecurityContextOther.Text = "Security Context Other"
        '
        'RTBSecurityContextRoles
        '
        Me.RTBSecurityContextRoles.Name = "RTBSecurityContextRoles"
        Me.RTBSecurityContextRoles.Text = "Security Context Roles"
        '
        'RibbonSeparator10
        '
        Me.RibbonSeparator10.Name = "RibbonSeparator10"
        '
        'RTSecurityConextUser
        '
        Me.RTSecurityConextUser.Name = "RTSecurityConextUser"
        '
        'RBSecurityConextUsersSelect
        '
        Me.RBSecurityConextUsersSelect.Name = "RBSecurityConextUsersSelect"
        Me.RBSecurityConextUsersSelect.Text = "Select Users"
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
        Me.RBHistoryFirst.Text = "History First"
        '
        'RBHistoryPrevious
        '
        Me.RBHistoryPrevious.Name = "RBHistoryPrevious"
        Me.RBHistoryPrevious.Text = "History Previous"
        '
        'RBHistoryNext
        '
        Me.RBHistoryNext.Name = "RBHistoryNext"
        Me.RBHistoryNext.Text = "History Next"
        '
        'RBHistoryLast
        '
        Me.RBHistoryLast.Name = "RBHistoryLast"
        Me.RBHistoryLast.Text = "History Last"
        '
        'RTSecurity
        '
        Me.RTSecurity.Groups.Add(Me.RGSecurityContext)
        Me.RTSecurity.Name = "RTSecurity"
        Me.RTSecurity.Text = "Security"
        '
        'TPSubcube
        '
        Me.TPSubcube.Controls.Add(Me.SPSubcube)
        Me.TPSubcube.Text = "Subcube"
        Me.TPSubcube.Name = "TPSubcube"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.SelectedPageIndex = 0
        Me.TabCubeObjects.Name = "TabCubeObjects"
        '
        'PageDimensions
        '
        Me.PageDimensions.Text = "Dimensions"
        Me.PageDimensions.Name = "PageDimensions"
        '
        'PageMeasures
        '
        Me.PageMeasures.Text = "Measures"
        Me.PageMeasures.Name = "PageMeasures"
        '
        'PageSets
        '
        Me.PageSets.Text = "Sets"
        Me.PageSets.Name = "PageSets"
        '
        'SPSubcube
        '
        Me.SPSubcube.CPHeaders.Add(Me.HeaderSubcube)
        Me.SPSubcube.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPSubcube.Name = "SPSubcube"
        '
        'HeaderSubcube
        '
        Me.HeaderSubcube.Text = "Subcube"
        '
        'MenuClearSubcube
        '
        Me.MenuClearSubcube.Name = "MenuClearSubcube"
        Me.MenuClearSubcube.Text = "Clear Subcube"
        '
        'RibbonSeparator11
        '
        Me.RibbonSeparator11.Name = "RibbonSeparator11"
        '
        'PowerMDXDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 694)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.CommandDockRight)
        Me.Controls.Add(Me.CommandDockBottom)
        Me.Controls.Add(Me.CommandDockLeft)
        Me.Controls.Add(Me.CVSTatusBar)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Name = "PowerMDXDesigner"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MDX Designer"
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SPVFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockLeft.ResumeLayout(False)
        Me.TabLeft.ResumeLayout(False)
        Me.SPCubeDimensions.ResumeLayout(False)
        Me.CommandDockBottom.ResumeLayout(False)
        Me.TabBottom.ResumeLayout(False)
        Me.TPData.ResumeLayout(False)
        Me.TPFunctions.ResumeLayout(False)
        Me.TabMain.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.SPVData.ResumeLayout(False)
        Me.SPRowData.ResumeLayout(False)
        Me.SPColumnData.ResumeLayout(False)
        Me.SPFilterData.ResumeLayout(False)
        Me.SPVFunctions.ResumeLayout(False)
        Me.SPRowFunctions.ResumeLayout(False)
        Me.SPColumnFunctions.ResumeLayout(False)
        Me.TPMDX.ResumeLayout(False)
        Me.SPTable.ResumeLayout(False)
        Me.CommandDockRight.ResumeLayout(False)
        Me.SPMdxEditor.ResumeLayout(False)
        Me.TPSubcube.ResumeLayout(False)
        Me.SPSubcube.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
        '
        'Handlers
        '
        AddHandler Me.MenuClearAll.Click, AddressOf Me.MenuClearAll_Click
        AddHandler Me.MenuClearRowData.Click, AddressOf Me.MenuClearAll_Click
        AddHandler Me.MenuClearColumnData.Click, AddressOf Me.MenuClearAll_Click
        AddHandler Me.MenuClearFilterData.Click, AddressOf Me.MenuClearAll_Click
        AddHandler Me.MenuClearRowFunctions.Click, AddressOf Me.MenuClearAll_Click
        AddHandler Me.MenuClearColumnFunctions.Click, AddressOf Me.MenuClearAll_Click
        AddHandler Me.MenuClearSubcube.Click, AddressOf Me.MenuClearAll_Click
        AddHandler Me.MenuExecute.Click, AddressOf Me.MenuExecute_Click
        AddHandler Me.MenuSave.Click, AddressOf Me.MenuSave_Click
        AddHandler Me.RTBSecurityContextCurrent.Click, AddressOf Me.RTBSecurityContextCurrent_Click
        AddHandler Me.RTBSecurityContextOther.Click, AddressOf Me.RTBSecurityContextCurrent_Click
        AddHandler Me.RTBSecurityContextRoles.Click, AddressOf Me.RTBSecurityContextCurrent_Click
        AddHandler Me.RBSecurityConextUsersSelect.Click, AddressOf Me.RBSecurityConextUsersSelect_Click
        AddHandler Me.RBHistoryFirst.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBHistoryPrevious.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBHistoryNext.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.RBHistoryLast.Click, AddressOf Me.OnHistoryClick
        AddHandler Me.MenuHelp.Click, AddressOf Me.MenuHelp_Click
        AddHandler Me.ButtonOK.Click, AddressOf Me.OnButtonOkClick
        AddHandler Me.ButtonCancel.Click, AddressOf Me.OnButtonCancelClick
        AddHandler Me.Shown, AddressOf Me.PivotTableWindow_Shown
    End Sub

#End Region

End Class
