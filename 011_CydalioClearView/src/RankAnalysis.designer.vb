' Left out (README): the rank analysis form (the Solutions explorer opens DialogDesignRankAnalysis): nothing that builds creates it.
Partial Class RankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RankAnalysis))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RAM = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RBNew = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBOpen = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBSaveAS = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBClose = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGRankMembers = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGStartMember = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGEndMember = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGMeasure = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGFilters = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RGExecution = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBExecute = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.RTTable = New C1.Win.C1Ribbon.RibbonTab()
        Me.RibbonGroup2 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.C1StatusBar1 = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.CommandDockLeft = New C1.Win.C1Command.C1CommandDock()
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab()
        Me.TPAvailableMembers = New C1.Win.C1Command.C1DockingTabPage()
        Me.lvSelectedMembers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.TPCurrentMemberGrid = New C1.Win.C1Command.C1DockingTabPage()
        Me.SmartPanelViewer1 = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPTrendDataGrid = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHTrendDataGrid = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPRankBehaviourGrid = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHRankBehaviourGrid = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPRankTrendGrid = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHRankTrendGrid = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.TPDistribution = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPDistribution = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHDistribution = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TPStatistics = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPStatistics = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHStatistics = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TPCurrentMember = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPGCurrentMember = New Cydalio.Win.Controls.SmartPanelGrouper()
        Me.SPVDataTrend = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPRankDistribution = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHRankDistribution = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPTrendDataGraph = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHTrendDataGraph = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPVRankTrend = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPRankBehaviourGraph = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHRankBehaviourGraph = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPRankTrendGraph = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHRankTrendGraph = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TPQuadrantGraph = New C1.Win.C1Command.C1DockingTabPage()
        Me.RankAnalysisControl = New Cydalio.BIAnalysis.RankStability.RankAnalysisControl()
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockLeft.SuspendLayout()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLeft.SuspendLayout()
        Me.TPAvailableMembers.SuspendLayout()
        Me.TPCurrentMemberGrid.SuspendLayout()
        CType(Me.SmartPanelViewer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SmartPanelViewer1.SuspendLayout()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.TPDistribution.SuspendLayout()
        Me.TPStatistics.SuspendLayout()
        Me.TPCurrentMember.SuspendLayout()
        CType(Me.SPGCurrentMember, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPGCurrentMember.SuspendLayout()
        CType(Me.SPVDataTrend, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVDataTrend.SuspendLayout()
        CType(Me.SPVRankTrend, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVRankTrend.SuspendLayout()
        Me.TPQuadrantGraph.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RAM
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(742, 153)
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        Me.C1Ribbon1.Tabs.Add(Me.RTTable)
        '
        'RAM
        '
        Me.RAM.ColoredButton = CType(5, C1.Win.C1Ribbon.ColoredButton)
        Me.RAM.LeftPaneItems.Add(Me.RBNew)
        Me.RAM.LeftPaneItems.Add(Me.RBOpen)
        Me.RAM.LeftPaneItems.Add(Me.RibbonSeparator1)
        Me.RAM.LeftPaneItems.Add(Me.RBSave)
        Me.RAM.LeftPaneItems.Add(Me.RBSaveAS)
        Me.RAM.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.RAM.LeftPaneItems.Add(Me.RBClose)
        Me.RAM.Name = "RAM"
        Me.RAM.Text = "File"
        Me.RAM.Visible = True
        '
        'RBNew
        '
        Me.RBNew.Name = "RBNew"
        Me.RBNew.Text = "New"
        '
        'RBOpen
        '
        Me.RBOpen.Name = "RBOpen"
        Me.RBOpen.Text = "Open"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'RBSave
        '
        Me.RBSave.Enabled = False
        Me.RBSave.Name = "RBSave"
        Me.RBSave.Text = "Save"
        '
        'RBSaveAS
        '
        Me.RBSaveAS.Name = "RBSaveAS"
        Me.RBSaveAS.Text = "Save As..."
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'RBClose
        '
        Me.RBClose.Name = "RBClose"
        Me.RBClose.Text = "Close"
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
        Me.RTHome.Groups.Add(Me.RGRankMembers)
        Me.RTHome.Groups.Add(Me.RGStartMember)
        Me.RTHome.Groups.Add(Me.RGEndMember)
        Me.RTHome.Groups.Add(Me.RGMeasure)
        Me.RTHome.Groups.Add(Me.RGFilters)
        Me.RTHome.Groups.Add(Me.RGExecution)
        Me.RTHome.Name = "RTHome"
        Me.RTHome.Text = "Home"
        '
        'RGRankMembers
        '
        Me.RGRankMembers.HasLauncherButton = True
        Me.RGRankMembers.Name = "RGRankMembers"
        Me.RGRankMembers.Text = "Rank Data"
        '
        'RGStartMember
        '
        Me.RGStartMember.HasLauncherButton = True
        Me.RGStartMember.Name = "RGStartMember"
        Me.RGStartMember.Text = "Start Member"
        '
        'RGEndMember
        '
        Me.RGEndMember.HasLauncherButton = True
        Me.RGEndMember.Name = "RGEndMember"
        Me.RGEndMember.Text = "End Member"
        '
        'RGMeasure
        '
        Me.RGMeasure.HasLauncherButton = True
        Me.RGMeasure.Name = "RGMeasure"
        Me.RGMeasure.Text = "Measure"
        '
        'RGFilters
        '
        Me.RGFilters.HasLauncherButton = True
        Me.RGFilters.Name = "RGFilters"
        Me.RGFilters.Text = "Filter(s)"
        '
        'RGExecution
        '
        Me.RGExecution.Items.Add(Me.RBExecute)
        Me.RGExecution.Items.Add(Me.RibbonSeparator4)
        Me.RGExecution.Items.Add(Me.RBCancel)
        Me.RGExecution.Name = "RGExecution"
        Me.RGExecution.Text = "Execution"
        '
        'RBExecute
        '
        Me.RBExecute.Enabled = False
        Me.RBExecute.LargeImage = CType(resources.GetObject("RBExecute.LargeImage"), System.Drawing.Image)
        Me.RBExecute.Name = "RBExecute"
        Me.RBExecute.Text = "Run"
        '
        'RibbonSeparator4
        '
        Me.RibbonSeparator4.Name = "RibbonSeparator4"
        '
        'RBCancel
        '
        Me.RBCancel.Enabled = False
        Me.RBCancel.LargeImage = CType(resources.GetObject("RBCancel.LargeImage"), System.Drawing.Image)
        Me.RBCancel.Name = "RBCancel"
        Me.RBCancel.Text = "Cancel"
        '
        'RTTable
        '
        Me.RTTable.Groups.Add(Me.RibbonGroup2)
        Me.RTTable.Name = "RTTable"
        Me.RTTable.Text = "Table"
        '
        'RibbonGroup2
        '
        Me.RibbonGroup2.Name = "RibbonGroup2"
        Me.RibbonGroup2.Text = "Group"
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 621)
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.C1StatusBar1.RightPaneItems.Add(Me.ButtonOK)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonSeparator3)
        Me.C1StatusBar1.RightPaneItems.Add(Me.ButtonCancel)
        Me.C1StatusBar1.Size = New System.Drawing.Size(742, 23)
        '
        'ButtonOK
        '
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Text = "Accept"
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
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
        Me.CommandDockLeft.Location = New System.Drawing.Point(0, 153)
        Me.CommandDockLeft.Name = "CommandDockLeft"
        Me.CommandDockLeft.Size = New System.Drawing.Size(200, 468)
        '
        'TabLeft
        '
        Me.TabLeft.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabLeft.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabLeft.CanAutoHide = True
        Me.TabLeft.CanMoveTabs = True
        Me.TabLeft.Controls.Add(Me.TPAvailableMembers)
        Me.TabLeft.Controls.Add(Me.TPCurrentMemberGrid)
        Me.TabLeft.Location = New System.Drawing.Point(0, 0)
        Me.TabLeft.Name = "TabLeft"
        Me.TabLeft.ShowCaption = True
        Me.TabLeft.Size = New System.Drawing.Size(200, 468)
        Me.TabLeft.TabIndex = 0
        Me.TabLeft.TabSizeMode = CType(1, C1.Win.C1Command.TabSizeModeEnum)
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabLeft.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'TPAvailableMembers
        '
        Me.TPAvailableMembers.CaptionText = "Available Members"
        Me.TPAvailableMembers.CaptionVisible = True
        Me.TPAvailableMembers.Controls.Add(Me.lvSelectedMembers)
        Me.TPAvailableMembers.Location = New System.Drawing.Point(0, 0)
        Me.TPAvailableMembers.Name = "TPAvailableMembers"
        Me.TPAvailableMembers.Size = New System.Drawing.Size(197, 443)
        Me.TPAvailableMembers.TabIndex = 0
        Me.TPAvailableMembers.Text = "Members"
        '
        'lvSelectedMembers
        '
        Me.lvSelectedMembers.AllowColumnReorder = True
        Me.lvSelectedMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSelectedMembers.CheckBoxes = True
        Me.lvSelectedMembers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvSelectedMembers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSelectedMembers.FullRowSelect = True
        Me.lvSelectedMembers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSelectedMembers.Location = New System.Drawing.Point(0, 20)
        Me.lvSelectedMembers.MultiSelect = False
        Me.lvSelectedMembers.Name = "lvSelectedMembers"
        Me.lvSelectedMembers.Size = New System.Drawing.Size(197, 423)
        Me.lvSelectedMembers.TabIndex = 15
        Me.lvSelectedMembers.UseCompatibleStateImageBehavior = False
        Me.lvSelectedMembers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 195
        '
        'TPCurrentMemberGrid
        '
        Me.TPCurrentMemberGrid.CaptionVisible = True
        Me.TPCurrentMemberGrid.Controls.Add(Me.SmartPanelViewer1)
        Me.TPCurrentMemberGrid.Location = New System.Drawing.Point(0, 0)
        Me.TPCurrentMemberGrid.Name = "TPCurrentMemberGrid"
        Me.TPCurrentMemberGrid.Size = New System.Drawing.Size(197, 443)
        Me.TPCurrentMemberGrid.TabIndex = 0
        Me.TPCurrentMemberGrid.Text = "Current Member"
        '
        'SmartPanelViewer1
        '
        Me.SmartPanelViewer1.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SmartPanelViewer1.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SmartPanelViewer1.ControlBottomOffset = 0
        Me.SmartPanelViewer1.ControlLeftOffset = 0
        Me.SmartPanelViewer1.ControlRightOffset = 0
        Me.SmartPanelViewer1.ControlTopOffset = 0
        Me.SmartPanelViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SmartPanelViewer1.Draggable = False
        Me.SmartPanelViewer1.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SmartPanelViewer1.ID = "_F5D3EC6-C909-48E6-BE54-326D2C7D179"
        Me.SmartPanelViewer1.Index = 0
        Me.SmartPanelViewer1.Location = New System.Drawing.Point(0, 20)
        Me.SmartPanelViewer1.Name = "SmartPanelViewer1"
        Me.SmartPanelViewer1.PanelDirection = CType(0, Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum)
        Me.SmartPanelViewer1.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SmartPanelViewer1.DrawBorder = False
        Me.SmartPanelViewer1.Size = New System.Drawing.Size(197, 423)
        Me.SmartPanelViewer1.SmartPanelGrouper = Nothing
        Me.SmartPanelViewer1.SmartPanels.Add(Me.SPTrendDataGrid)
        Me.SmartPanelViewer1.SmartPanels.Add(Me.SPRankBehaviourGrid)
        Me.SmartPanelViewer1.SmartPanels.Add(Me.SPRankTrendGrid)
        Me.SmartPanelViewer1.SplitterbarSize = 4
        Me.SmartPanelViewer1.TabIndex = 0
        Me.SmartPanelViewer1.Text = "SmartPanelViewer1"
        '
        'SPTrendDataGrid
        '
        Me.SPTrendDataGrid.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPTrendDataGrid.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPTrendDataGrid.ControlBottomOffset = 0
        Me.SPTrendDataGrid.ControlLeftOffset = 0
        Me.SPTrendDataGrid.ControlRightOffset = 0
        Me.SPTrendDataGrid.ControlTopOffset = 0
        Me.SPTrendDataGrid.CPHeaders.Add(Me.CPHTrendDataGrid)
        Me.SPTrendDataGrid.Draggable = False
        Me.SPTrendDataGrid.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPTrendDataGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPTrendDataGrid.ShowHeaders = True
        Me.SPTrendDataGrid.Index = 0
        Me.SPTrendDataGrid.Location = New System.Drawing.Point(0, 0)
        Me.SPTrendDataGrid.Name = "SPTrendDataGrid"
        Me.SPTrendDataGrid.PanelCaption = ""
        Me.SPTrendDataGrid.PanelID = "_26E26B4-A45B-4CDA-8066-3E5E7B4D3C4"
        Me.SPTrendDataGrid.PanelPercent = New Decimal(New Integer() {3325, 0, 0, 131072})
        Me.SPTrendDataGrid.Resizable = True
        Me.SPTrendDataGrid.DrawBorder = False
        Me.SPTrendDataGrid.Size = New System.Drawing.Size(197, 138)
        Me.SPTrendDataGrid.SmartPanelViewer = Me.SmartPanelViewer1
        Me.SPTrendDataGrid.TabIndex = 0
        '
        'CPHTrendDataGrid
        '
        Me.CPHTrendDataGrid.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHTrendDataGrid.BackColor2 = System.Drawing.Color.Transparent
        Me.CPHTrendDataGrid.DrawBounds = New System.Drawing.Rectangle(0, 0, 197, 21)
        Me.CPHTrendDataGrid.Description = ""
        Me.CPHTrendDataGrid.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHTrendDataGrid.ForeColor = System.Drawing.Color.Black
        Me.CPHTrendDataGrid.Image = Nothing
        Me.CPHTrendDataGrid.ImageList = Nothing
        Me.CPHTrendDataGrid.ImageVisible = True
        Me.CPHTrendDataGrid.Indent = 0
        Me.CPHTrendDataGrid.ShowCloseButton = False
        Me.CPHTrendDataGrid.ShowMenuButton = False
        Me.CPHTrendDataGrid.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CPHTrendDataGrid.Tag = Nothing
        Me.CPHTrendDataGrid.Text = "Data Trend"
        Me.CPHTrendDataGrid.ToolTip = ""
        '
        'SPRankBehaviourGrid
        '
        Me.SPRankBehaviourGrid.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPRankBehaviourGrid.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPRankBehaviourGrid.ControlBottomOffset = 0
        Me.SPRankBehaviourGrid.ControlLeftOffset = 0
        Me.SPRankBehaviourGrid.ControlRightOffset = 0
        Me.SPRankBehaviourGrid.ControlTopOffset = 0
        Me.SPRankBehaviourGrid.CPHeaders.Add(Me.CPHRankBehaviourGrid)
        Me.SPRankBehaviourGrid.Draggable = False
        Me.SPRankBehaviourGrid.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPRankBehaviourGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPRankBehaviourGrid.ShowHeaders = True
        Me.SPRankBehaviourGrid.Index = 0
        Me.SPRankBehaviourGrid.Location = New System.Drawing.Point(0, 142)
        Me.SPRankBehaviourGrid.Name = "SPRankBehaviourGrid"
        Me.SPRankBehaviourGrid.PanelCaption = ""
        Me.SPRankBehaviourGrid.PanelID = "_F7B4378-2D46-4B43-A863-4B6C51CBEC0"
        Me.SPRankBehaviourGrid.PanelPercent = New Decimal(New Integer() {3325, 0, 0, 131072})
        Me.SPRankBehaviourGrid.Resizable = True
        Me.SPRankBehaviourGrid.DrawBorder = False
        Me.SPRankBehaviourGrid.Size = New System.Drawing.Size(197, 138)
        Me.SPRankBehaviourGrid.SmartPanelViewer = Me.SmartPanelViewer1
        Me.SPRankBehaviourGrid.TabIndex = 2
        '
        'CPHRankBehaviourGrid
        '
        Me.CPHRankBehaviourGrid.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHRankBehaviourGrid.BackColor2 = System.Drawing.Color.Transparent
        Me.CPHRankBehaviourGrid.DrawBounds = New System.Drawing.Rectangle(0, 0, 197, 21)
        Me.CPHRankBehaviourGrid.Description = ""
        Me.CPHRankBehaviourGrid.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHRankBehaviourGrid.ForeColor = System.Drawing.Color.Black
        Me.CPHRankBehaviourGrid.Image = Nothing
        Me.CPHRankBehaviourGrid.ImageList = Nothing
        Me.CPHRankBehaviourGrid.ImageVisible = True
        Me.CPHRankBehaviourGrid.Indent = 0
        Me.CPHRankBehaviourGrid.ShowCloseButton = False
        Me.CPHRankBehaviourGrid.ShowMenuButton = False
        Me.CPHRankBehaviourGrid.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CPHRankBehaviourGrid.Tag = Nothing
        Me.CPHRankBehaviourGrid.Text = "Rank Behaviour"
        Me.CPHRankBehaviourGrid.ToolTip = ""
        '
        'SPRankTrendGrid
        '
        Me.SPRankTrendGrid.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPRankTrendGrid.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPRankTrendGrid.ControlBottomOffset = 0
        Me.SPRankTrendGrid.ControlLeftOffset = 0
        Me.SPRankTrendGrid.ControlRightOffset = 0
        Me.SPRankTrendGrid.ControlTopOffset = 0
        Me.SPRankTrendGrid.CPHeaders.Add(Me.CPHRankTrendGrid)
        Me.SPRankTrendGrid.Draggable = False
        Me.SPRankTrendGrid.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPRankTrendGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPRankTrendGrid.ShowHeaders = True
        Me.SPRankTrendGrid.Index = 0
        Me.SPRankTrendGrid.Location = New System.Drawing.Point(0, 284)
        Me.SPRankTrendGrid.Name = "SPRankTrendGrid"
        Me.SPRankTrendGrid.PanelCaption = ""
        Me.SPRankTrendGrid.PanelID = "_BD5B6D7-506A-4C3D-A198-5DEE9328599"
        Me.SPRankTrendGrid.PanelPercent = New Decimal(New Integer() {3325, 0, 0, 131072})
        Me.SPRankTrendGrid.Resizable = True
        Me.SPRankTrendGrid.DrawBorder = False
        Me.SPRankTrendGrid.Size = New System.Drawing.Size(197, 138)
        Me.SPRankTrendGrid.SmartPanelViewer = Me.SmartPanelViewer1
        Me.SPRankTrendGrid.TabIndex = 4
        '
        'CPHRankTrendGrid
        '
        Me.CPHRankTrendGrid.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHRankTrendGrid.BackColor2 = System.Drawing.Color.Transparent
        Me.CPHRankTrendGrid.DrawBounds = New System.Drawing.Rectangle(0, 0, 197, 21)
        Me.CPHRankTrendGrid.Description = ""
        Me.CPHRankTrendGrid.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHRankTrendGrid.ForeColor = System.Drawing.Color.Black
        Me.CPHRankTrendGrid.Image = Nothing
        Me.CPHRankTrendGrid.ImageList = Nothing
        Me.CPHRankTrendGrid.ImageVisible = True
        Me.CPHRankTrendGrid.Indent = 0
        Me.CPHRankTrendGrid.ShowCloseButton = False
        Me.CPHRankTrendGrid.ShowMenuButton = False
        Me.CPHRankTrendGrid.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CPHRankTrendGrid.Tag = Nothing
        Me.CPHRankTrendGrid.Text = "Rank Trend"
        Me.CPHRankTrendGrid.ToolTip = ""
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Controls.Add(Me.TPDistribution)
        Me.TabMain.Controls.Add(Me.TPStatistics)
        Me.TabMain.Controls.Add(Me.TPCurrentMember)
        Me.TabMain.Controls.Add(Me.TPQuadrantGraph)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(200, 153)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.Size = New System.Drawing.Size(542, 468)
        Me.TabMain.TabIndex = 6
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'TPDistribution
        '
        Me.TPDistribution.Controls.Add(Me.SPDistribution)
        Me.TPDistribution.Location = New System.Drawing.Point(1, 1)
        Me.TPDistribution.Name = "TPDistribution"
        Me.TPDistribution.Size = New System.Drawing.Size(540, 442)
        Me.TPDistribution.TabIndex = 0
        Me.TPDistribution.Text = "Distribution"
        '
        'SPDistribution
        '
        Me.SPDistribution.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPDistribution.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPDistribution.ControlBottomOffset = 0
        Me.SPDistribution.ControlLeftOffset = 0
        Me.SPDistribution.ControlRightOffset = 0
        Me.SPDistribution.ControlTopOffset = 0
        Me.SPDistribution.CPHeaders.Add(Me.CPHDistribution)
        Me.SPDistribution.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPDistribution.Draggable = False
        Me.SPDistribution.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPDistribution.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPDistribution.ShowHeaders = True
        Me.SPDistribution.Index = 0
        Me.SPDistribution.Location = New System.Drawing.Point(0, 0)
        Me.SPDistribution.Name = "SPDistribution"
        Me.SPDistribution.PanelCaption = ""
        Me.SPDistribution.PanelID = "_1E9B408-603F-42F6-8C10-22EF3EACFF3"
        Me.SPDistribution.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPDistribution.Resizable = True
        Me.SPDistribution.DrawBorder = False
        Me.SPDistribution.Size = New System.Drawing.Size(540, 442)
        Me.SPDistribution.SmartPanelViewer = Nothing
        Me.SPDistribution.TabIndex = 0
        '
        'CPHDistribution
        '
        Me.CPHDistribution.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHDistribution.BackColor2 = System.Drawing.Color.Transparent
        Me.CPHDistribution.DrawBounds = New System.Drawing.Rectangle(0, 0, 540, 21)
        Me.CPHDistribution.Description = ""
        Me.CPHDistribution.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHDistribution.ForeColor = System.Drawing.Color.Black
        Me.CPHDistribution.Image = Nothing
        Me.CPHDistribution.ImageList = Nothing
        Me.CPHDistribution.ImageVisible = True
        Me.CPHDistribution.Indent = 3
        Me.CPHDistribution.ShowCloseButton = False
        Me.CPHDistribution.ShowMenuButton = False
        Me.CPHDistribution.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CPHDistribution.Tag = Nothing
        Me.CPHDistribution.Text = "Distribution"
        Me.CPHDistribution.ToolTip = ""
        '
        'TPStatistics
        '
        Me.TPStatistics.Controls.Add(Me.SPStatistics)
        Me.TPStatistics.Location = New System.Drawing.Point(1, 1)
        Me.TPStatistics.Name = "TPStatistics"
        Me.TPStatistics.Size = New System.Drawing.Size(540, 442)
        Me.TPStatistics.TabIndex = 1
        Me.TPStatistics.Text = "Statistics"
        '
        'SPStatistics
        '
        Me.SPStatistics.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPStatistics.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPStatistics.ControlBottomOffset = 0
        Me.SPStatistics.ControlLeftOffset = 0
        Me.SPStatistics.ControlRightOffset = 0
        Me.SPStatistics.ControlTopOffset = 0
        Me.SPStatistics.CPHeaders.Add(Me.CPHStatistics)
        Me.SPStatistics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPStatistics.Draggable = False
        Me.SPStatistics.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPStatistics.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPStatistics.ShowHeaders = True
        Me.SPStatistics.Index = 0
        Me.SPStatistics.Location = New System.Drawing.Point(0, 0)
        Me.SPStatistics.Name = "SPStatistics"
        Me.SPStatistics.PanelCaption = ""
        Me.SPStatistics.PanelID = "_8644C98-744C-43FB-9641-EF55BDD358C"
        Me.SPStatistics.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPStatistics.Resizable = True
        Me.SPStatistics.DrawBorder = False
        Me.SPStatistics.Size = New System.Drawing.Size(540, 442)
        Me.SPStatistics.SmartPanelViewer = Nothing
        Me.SPStatistics.TabIndex = 0
        '
        'CPHStatistics
        '
        Me.CPHStatistics.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHStatistics.BackColor2 = System.Drawing.Color.Transparent
        Me.CPHStatistics.DrawBounds = New System.Drawing.Rectangle(0, 0, 540, 21)
        Me.CPHStatistics.Description = ""
        Me.CPHStatistics.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHStatistics.ForeColor = System.Drawing.Color.Black
        Me.CPHStatistics.Image = Nothing
        Me.CPHStatistics.ImageList = Nothing
        Me.CPHStatistics.ImageVisible = True
        Me.CPHStatistics.Indent = 3
        Me.CPHStatistics.ShowCloseButton = False
        Me.CPHStatistics.ShowMenuButton = False
        Me.CPHStatistics.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CPHStatistics.Tag = Nothing
        Me.CPHStatistics.Text = "Statistics"
        Me.CPHStatistics.ToolTip = ""
        '
        'TPCurrentMember
        '
        Me.TPCurrentMember.Controls.Add(Me.SPGCurrentMember)
        Me.TPCurrentMember.Location = New System.Drawing.Point(1, 1)
        Me.TPCurrentMember.Name = "TPCurrentMember"
        Me.TPCurrentMember.Size = New System.Drawing.Size(540, 442)
        Me.TPCurrentMember.TabIndex = 2
        Me.TPCurrentMember.Text = "Current Member"
        '
        'SPGCurrentMember
        '
        Me.SPGCurrentMember.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPGCurrentMember.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPGCurrentMember.ControlBottomOffset = 0
        Me.SPGCurrentMember.ControlLeftOffset = 0
        Me.SPGCurrentMember.ControlRightOffset = 0
        Me.SPGCurrentMember.ControlTopOffset = 0
        Me.SPGCurrentMember.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPGCurrentMember.Draggable = False
        Me.SPGCurrentMember.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPGCurrentMember.Location = New System.Drawing.Point(0, 0)
        Me.SPGCurrentMember.Name = "SPGCurrentMember"
        Me.SPGCurrentMember.PanelDirection = CType(0, Cydalio.Win.Controls.SmartPanelGrouper.PanelDirectionEnum)
        Me.SPGCurrentMember.DrawBorder = False
        Me.SPGCurrentMember.Size = New System.Drawing.Size(540, 442)
        Me.SPGCurrentMember.SmartPanelGroups.Add(Me.SPVDataTrend)
        Me.SPGCurrentMember.SmartPanelGroups.Add(Me.SPVRankTrend)
        Me.SPGCurrentMember.SplitterbarSize = 4
        Me.SPGCurrentMember.TabIndex = 0
        '
        'SPVDataTrend
        '
        Me.SPVDataTrend.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVDataTrend.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPVDataTrend.ControlBottomOffset = 0
        Me.SPVDataTrend.ControlLeftOffset = 0
        Me.SPVDataTrend.ControlRightOffset = 0
        Me.SPVDataTrend.ControlTopOffset = 0
        Me.SPVDataTrend.Draggable = False
        Me.SPVDataTrend.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVDataTrend.ID = "_3C7DCE8-EEB3-49AB-B785-842CE827EB5"
        Me.SPVDataTrend.Index = 0
        Me.SPVDataTrend.Location = New System.Drawing.Point(0, 0)
        Me.SPVDataTrend.Name = "SPVDataTrend"
        Me.SPVDataTrend.PanelDirection = CType(1, Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum)
        Me.SPVDataTrend.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPVDataTrend.DrawBorder = False
        Me.SPVDataTrend.Size = New System.Drawing.Size(540, 219)
        Me.SPVDataTrend.SmartPanelGrouper = Me.SPGCurrentMember
        Me.SPVDataTrend.SmartPanels.Add(Me.SPRankDistribution)
        Me.SPVDataTrend.SmartPanels.Add(Me.SPTrendDataGraph)
        Me.SPVDataTrend.SplitterbarSize = 4
        Me.SPVDataTrend.TabIndex = 0
        Me.SPVDataTrend.Text = "SmartPanelViewer1"
        '
        'SPRankDistribution
        '
        Me.SPRankDistribution.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPRankDistribution.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPRankDistribution.ControlBottomOffset = 0
        Me.SPRankDistribution.ControlLeftOffset = 0
        Me.SPRankDistribution.ControlRightOffset = 0
        Me.SPRankDistribution.ControlTopOffset = 0
        Me.SPRankDistribution.CPHeaders.Add(Me.CPHRankDistribution)
        Me.SPRankDistribution.Draggable = False
        Me.SPRankDistribution.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPRankDistribution.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPRankDistribution.ShowHeaders = True
        Me.SPRankDistribution.Index = 0
        Me.SPRankDistribution.Location = New System.Drawing.Point(0, 0)
        Me.SPRankDistribution.Name = "SPRankDistribution"
        Me.SPRankDistribution.PanelCaption = ""
        Me.SPRankDistribution.PanelID = "_BE3CAEC-5826-4E20-9F30-5B44A14AAAB"
        Me.SPRankDistribution.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPRankDistribution.Resizable = True
        Me.SPRankDistribution.DrawBorder = False
        Me.SPRankDistribution.Size = New System.Drawing.Size(268, 219)
        Me.SPRankDistribution.SmartPanelViewer = Me.SPVDataTrend
        Me.SPRankDistribution.TabIndex = 0
        '
        'CPHRankDistribution
        '
        Me.CPHRankDistribution.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHRankDistribution.BackColor2 = System.Drawing.Color.Transparent
        Me.CPHRankDistribution.DrawBounds = New System.Drawing.Rectangle(0, 0, 268, 21)
        Me.CPHRankDistribution.Description = ""
        Me.CPHRankDistribution.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHRankDistribution.ForeColor = System.Drawing.Color.Black
        Me.CPHRankDistribution.Image = Nothing
        Me.CPHRankDistribution.ImageList = Nothing
        Me.CPHRankDistribution.ImageVisible = True
        Me.CPHRankDistribution.Indent = 3
        Me.CPHRankDistribution.ShowCloseButton = False
        Me.CPHRankDistribution.ShowMenuButton = False
        Me.CPHRankDistribution.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CPHRankDistribution.Tag = Nothing
        Me.CPHRankDistribution.Text = "Rank Distribution"
        Me.CPHRankDistribution.ToolTip = ""
        '
        'SPTrendDataGraph
        '
        Me.SPTrendDataGraph.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPTrendDataGraph.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPTrendDataGraph.ControlBottomOffset = 0
        Me.SPTrendDataGraph.ControlLeftOffset = 0
        Me.SPTrendDataGraph.ControlRightOffset = 0
        Me.SPTrendDataGraph.ControlTopOffset = 0
        Me.SPTrendDataGraph.CPHeaders.Add(Me.CPHTrendDataGraph)
        Me.SPTrendDataGraph.Draggable = False
        Me.SPTrendDataGraph.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPTrendDataGraph.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPTrendDataGraph.ShowHeaders = True
        Me.SPTrendDataGraph.Index = 0
        Me.SPTrendDataGraph.Location = New System.Drawing.Point(272, 0)
        Me.SPTrendDataGraph.Name = "SPTrendDataGraph"
        Me.SPTrendDataGraph.PanelCaption = ""
        Me.SPTrendDataGraph.PanelID = "_5AF50A1-FF49-439C-B90A-92CAE37DCC1"
        Me.SPTrendDataGraph.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPTrendDataGraph.Resizable = True
        Me.SPTrendDataGraph.DrawBorder = False
        Me.SPTrendDataGraph.Size = New System.Drawing.Size(268, 219)
        Me.SPTrendDataGraph.SmartPanelViewer = Me.SPVDataTrend
        Me.SPTrendDataGraph.TabIndex = 2
        '
        'CPHTrendDataGraph
        '
        Me.CPHTrendDataGraph.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHTrendDataGraph.BackColor2 = System.Drawing.Color.Transparent
        Me.CPHTrendDataGraph.DrawBounds = New System.Drawing.Rectangle(0, 0, 268, 21)
        Me.CPHTrendDataGraph.Description = ""
        Me.CPHTrendDataGraph.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHTrendDataGraph.ForeColor = System.Drawing.Color.Black
        Me.CPHTrendDataGraph.Image = Nothing
        Me.CPHTrendDataGraph.ImageList = Nothing
        Me.CPHTrendDataGraph.ImageVisible = True
        Me.CPHTrendDataGraph.Indent = 0
        Me.CPHTrendDataGraph.ShowCloseButton = False
        Me.CPHTrendDataGraph.ShowMenuButton = False
        Me.CPHTrendDataGraph.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CPHTrendDataGraph.Tag = Nothing
        Me.CPHTrendDataGraph.Text = "Data Trend"
        Me.CPHTrendDataGraph.ToolTip = ""
        '
        'SPVRankTrend
        '
        Me.SPVRankTrend.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVRankTrend.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPVRankTrend.ControlBottomOffset = 0
        Me.SPVRankTrend.ControlLeftOffset = 0
        Me.SPVRankTrend.ControlRightOffset = 0
        Me.SPVRankTrend.ControlTopOffset = 0
        Me.SPVRankTrend.Draggable = False
        Me.SPVRankTrend.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVRankTrend.ID = "_5AF67A7-35D8-4C30-A1E5-7B7AB63C003"
        Me.SPVRankTrend.Index = 0
        Me.SPVRankTrend.Location = New System.Drawing.Point(0, 223)
        Me.SPVRankTrend.Name = "SPVRankTrend"
        Me.SPVRankTrend.PanelDirection = CType(1, Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum)
        Me.SPVRankTrend.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPVRankTrend.DrawBorder = False
        Me.SPVRankTrend.Size = New System.Drawing.Size(540, 219)
        Me.SPVRankTrend.SmartPanelGrouper = Me.SPGCurrentMember
        Me.SPVRankTrend.SmartPanels.Add(Me.SPRankBehaviourGraph)
        Me.SPVRankTrend.SmartPanels.Add(Me.SPRankTrendGraph)
        Me.SPVRankTrend.SplitterbarSize = 4
        Me.SPVRankTrend.TabIndex = 2
        Me.SPVRankTrend.Text = "SmartPanelViewer2"
        '
        'SPRankBehaviourGraph
        '
        Me.SPRankBehaviourGraph.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPRankBehaviourGraph.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPRankBehaviourGraph.ControlBottomOffset = 0
        Me.SPRankBehaviourGraph.ControlLeftOffset = 0
        Me.SPRankBehaviourGraph.ControlRightOffset = 0
        Me.SPRankBehaviourGraph.ControlTopOffset = 0
        Me.SPRankBehaviourGraph.CPHeaders.Add(Me.CPHRankBehaviourGraph)
        Me.SPRankBehaviourGraph.Draggable = False
        Me.SPRankBehaviourGraph.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPRankBehaviourGraph.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPRankBehaviourGraph.ShowHeaders = True
        Me.SPRankBehaviourGraph.Index = 0
        Me.SPRankBehaviourGraph.Location = New System.Drawing.Point(0, 0)
        Me.SPRankBehaviourGraph.Name = "SPRankBehaviourGraph"
        Me.SPRankBehaviourGraph.PanelCaption = ""
        Me.SPRankBehaviourGraph.PanelID = "_149B16F-CF95-4BF1-B262-6BC19CC8080"
        Me.SPRankBehaviourGraph.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPRankBehaviourGraph.Resizable = True
        Me.SPRankBehaviourGraph.DrawBorder = False
        Me.SPRankBehaviourGraph.Size = New System.Drawing.Size(268, 219)
        Me.SPRankBehaviourGraph.SmartPanelViewer = Me.SPVRankTrend
        Me.SPRankBehaviourGraph.TabIndex = 0
        '
        'CPHRankBehaviourGraph
        '
        Me.CPHRankBehaviourGraph.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHRankBehaviourGraph.BackColor2 = System.Drawing.Color.Transparent
        Me.CPHRankBehaviourGraph.DrawBounds = New System.Drawing.Rectangle(0, 0, 268, 21)
        Me.CPHRankBehaviourGraph.Description = ""
        Me.CPHRankBehaviourGraph.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHRankBehaviourGraph.ForeColor = System.Drawing.Color.Black
        Me.CPHRankBehaviourGraph.Image = Nothing
        Me.CPHRankBehaviourGraph.ImageList = Nothing
        Me.CPHRankBehaviourGraph.ImageVisible = True
        Me.CPHRankBehaviourGraph.Indent = 0
        Me.CPHRankBehaviourGraph.ShowCloseButton = False
        Me.CPHRankBehaviourGraph.ShowMenuButton = False
        Me.CPHRankBehaviourGraph.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CPHRankBehaviourGraph.Tag = Nothing
        Me.CPHRankBehaviourGraph.Text = "Rank Behaviour"
        Me.CPHRankBehaviourGraph.ToolTip = ""
        '
        'SPRankTrendGraph
        '
        Me.SPRankTrendGraph.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPRankTrendGraph.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.SPRankTrendGraph.ControlBottomOffset = 0
        Me.SPRankTrendGraph.ControlLeftOffset = 0
        Me.SPRankTrendGraph.ControlRightOffset = 0
        Me.SPRankTrendGraph.ControlTopOffset = 0
        Me.SPRankTrendGraph.CPHeaders.Add(Me.CPHRankTrendGraph)
        Me.SPRankTrendGraph.Draggable = False
        Me.SPRankTrendGraph.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPRankTrendGraph.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPRankTrendGraph.ShowHeaders = True
        Me.SPRankTrendGraph.Index = 0
        Me.SPRankTrendGraph.Location = New System.Drawing.Point(272, 0)
        Me.SPRankTrendGraph.Name = "SPRankTrendGraph"
        Me.SPRankTrendGraph.PanelCaption = ""
        Me.SPRankTrendGraph.PanelID = "_C9D201D-8C4C-4410-825C-DF0C8E40327"
        Me.SPRankTrendGraph.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPRankTrendGraph.Resizable = True
        Me.SPRankTrendGraph.DrawBorder = False
        Me.SPRankTrendGraph.Size = New System.Drawing.Size(268, 219)
        Me.SPRankTrendGraph.SmartPanelViewer = Me.SPVRankTrend
        Me.SPRankTrendGraph.TabIndex = 2
        '
        'CPHRankTrendGraph
        '
        Me.CPHRankTrendGraph.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHRankTrendGraph.BackColor2 = System.Drawing.Color.Transparent
        Me.CPHRankTrendGraph.DrawBounds = New System.Drawing.Rectangle(0, 0, 268, 21)
        Me.CPHRankTrendGraph.Description = ""
        Me.CPHRankTrendGraph.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHRankTrendGraph.ForeColor = System.Drawing.Color.Black
        Me.CPHRankTrendGraph.Image = Nothing
        Me.CPHRankTrendGraph.ImageList = Nothing
        Me.CPHRankTrendGraph.ImageVisible = True
        Me.CPHRankTrendGraph.Indent = 3
        Me.CPHRankTrendGraph.ShowCloseButton = False
        Me.CPHRankTrendGraph.ShowMenuButton = False
        Me.CPHRankTrendGraph.SuperHeaderType = CType(16, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CPHRankTrendGraph.Tag = Nothing
        Me.CPHRankTrendGraph.Text = "Rank Trend"
        Me.CPHRankTrendGraph.ToolTip = ""
        '
        'TPQuadrantGraph
        '
        Me.TPQuadrantGraph.Controls.Add(Me.RankAnalysisControl)
        Me.TPQuadrantGraph.Location = New System.Drawing.Point(1, 1)
        Me.TPQuadrantGraph.Name = "TPQuadrantGraph"
        Me.TPQuadrantGraph.Size = New System.Drawing.Size(540, 442)
        Me.TPQuadrantGraph.TabIndex = 3
        Me.TPQuadrantGraph.Text = "Quadrant Graph"
        '
        'RankAnalysisControl
        '
        Me.RankAnalysisControl.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.RankAnalysisControl.BackColorGradientBegin = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.RankAnalysisControl.BackColorGradientEnd = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.RankAnalysisControl.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.RankAnalysisControl.ContentSize = New System.Drawing.Size(0, 0)
        Me.RankAnalysisControl.DisplayOffset = New System.Drawing.Point(0, 0)
        Me.RankAnalysisControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RankAnalysisControl.GradientMode = CType(4, Cydalio.BIAnalysis.RankStability.LinearGradientMode)
        Me.RankAnalysisControl.Location = New System.Drawing.Point(0, 0)
        Me.RankAnalysisControl.Name = "RankAnalysisControl"
        Me.RankAnalysisControl.ShowLegend = False
        Me.RankAnalysisControl.Size = New System.Drawing.Size(540, 442)
        Me.RankAnalysisControl.TabIndex = 3
        '
        'RankAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 644)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.CommandDockLeft)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "RankAnalysis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rank Analysis"
        Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockLeft.ResumeLayout(False)
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLeft.ResumeLayout(False)
        Me.TPAvailableMembers.ResumeLayout(False)
        Me.TPCurrentMemberGrid.ResumeLayout(False)
        CType(Me.SmartPanelViewer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SmartPanelViewer1.ResumeLayout(False)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.TPDistribution.ResumeLayout(False)
        Me.TPStatistics.ResumeLayout(False)
        Me.TPCurrentMember.ResumeLayout(False)
        CType(Me.SPGCurrentMember, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPGCurrentMember.ResumeLayout(False)
        CType(Me.SPVDataTrend, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVDataTrend.ResumeLayout(False)
        CType(Me.SPVRankTrend, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVRankTrend.ResumeLayout(False)
        Me.TPQuadrantGraph.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
