Imports Cydalio.Common.Localization
Imports Cydalio.Solutions.MeasureGroups
Partial Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PowerSegmentation))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.C1RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.MenuHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGeneral = New C1.Win.C1Ribbon.RibbonGroup()
        Me.MenuSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuExecute = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGMeasureGroup = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCBMeasureGroup = New C1.Win.C1Ribbon.RibbonComboBox()
        Me.RGClear = New C1.Win.C1Ribbon.RibbonGroup()
        Me.MenuClear = New C1.Win.C1Ribbon.RibbonMenu()
        Me.MenuClearAll = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuClearRowData = New C1.Win.C1Ribbon.RibbonButton()
        Me.MenuClearMeasureData = New C1.Win.C1Ribbon.RibbonButton()
        Me.MenuClearFilterData = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuClearRowFunctions = New C1.Win.C1Ribbon.RibbonButton()
        Me.MenuClearColumnFunctions = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGSettings = New C1.Win.C1Ribbon.RibbonGroup()
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel()
        Me.C1SBSeperator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelServer = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelCube = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.CommandDockLeft = New C1.Win.C1Command.C1CommandDock()
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab()
        Me.SPCubeObjects = New C1.Win.C1Command.C1DockingTabPage()
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl()
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage()
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage()
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage()
        Me.CommandDockBottom = New C1.Win.C1Command.C1CommandDock()
        Me.TabBottom = New C1.Win.C1Command.C1DockingTab()
        Me.TPData = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPVData = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPRowData = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderRowData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPMeasureData = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderMeasureData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPFilterData = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderFilterData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPTable = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderTable = New Cydalio.Win.Controls.CPHeader(Me.components)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockLeft.SuspendLayout()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLeft.SuspendLayout()
        Me.SPCubeObjects.SuspendLayout()
        CType(Me.CommandDockBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockBottom.SuspendLayout()
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBottom.SuspendLayout()
        Me.TPData.SuspendLayout()
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVData.SuspendLayout()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.SuspendLayout()
        Me.C1Ribbon1.ApplicationMenuHolder = Me.C1RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(792, 152)
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        Me.C1RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.C1RibbonApplicationMenu1.Text = "Design"
        Me.C1RibbonApplicationMenu1.Visible = False
        Me.C1RibbonApplicationMenu1.VisibleWhenCollapsed = True
        Me.RibbonConfigToolBar1.Items.Add(Me.MenuHelp)
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        Me.MenuHelp.Name = "MenuHelp"
        Me.MenuHelp.SmallImage = CType(resources.GetObject("MenuHelp.SmallImage"), System.Drawing.Image)
        Me.RibbonQat1.Name = "RibbonQat1"
        Me.RibbonQat1.Visible = False
        Me.RTHome.Groups.Add(Me.RGGeneral)
        Me.RTHome.Groups.Add(Me.RGMeasureGroup)
        Me.RTHome.Groups.Add(Me.RGClear)
        Me.RTHome.Groups.Add(Me.RGSettings)
        Me.RTHome.Name = "RTHome"
        Me.RTHome.Text = "Home"
        Me.RGGeneral.Items.Add(Me.MenuSave)
        Me.RGGeneral.Items.Add(Me.RibbonSeparator2)
        Me.RGGeneral.Items.Add(Me.MenuExecute)
        Me.RGGeneral.Name = "RGGeneral"
        Me.RGGeneral.Text = "General"
        Me.MenuSave.Enabled = False
        Me.MenuSave.LargeImage = CType(resources.GetObject("MenuSave.LargeImage"), System.Drawing.Image)
        Me.MenuSave.Name = "MenuSave"
        Me.MenuSave.Text = "Save as..."
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        Me.MenuExecute.Enabled = False
        Me.MenuExecute.LargeImage = CType(resources.GetObject("MenuExecute.LargeImage"), System.Drawing.Image)
        Me.MenuExecute.Name = "MenuExecute"
        Me.MenuExecute.Text = "Execute"
        Me.RGMeasureGroup.Items.Add(Me.RCBMeasureGroup)
        Me.RGMeasureGroup.Name = "RGMeasureGroup"
        Me.RGMeasureGroup.Text = "Measure Group"
        Me.RCBMeasureGroup.Name = "RCBMeasureGroup"
        Me.RCBMeasureGroup.ReadOnly = True
        Me.RCBMeasureGroup.TextAreaWidth = 120
        Me.RGClear.Items.Add(Me.MenuClear)
        Me.RGClear.Name = "RGClear"
        Me.RGClear.Text = "Clear"
        Me.MenuClear.Enabled = False
        Me.MenuClear.Items.Add(Me.MenuClearAll)
        Me.MenuClear.Items.Add(Me.RibbonSeparator5)
        Me.MenuClear.Items.Add(Me.MenuClearRowData)
        Me.MenuClear.Items.Add(Me.MenuClearMeasureData)
        Me.MenuClear.Items.Add(Me.MenuClearFilterData)
        Me.MenuClear.Items.Add(Me.RibbonSeparator6)
        Me.MenuClear.Items.Add(Me.MenuClearRowFunctions)
        Me.MenuClear.Items.Add(Me.MenuClearColumnFunctions)
        Me.MenuClear.LargeImage = CType(resources.GetObject("MenuClear.LargeImage"), System.Drawing.Image)
        Me.MenuClear.Name = "MenuClear"
        Me.MenuClear.Text = "Clear"
        Me.MenuClearAll.Name = "MenuClearAll"
        Me.MenuClearAll.Text = "All"
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        Me.MenuClearRowData.Name = "MenuClearRowData"
        Me.MenuClearRowData.Text = "Row Data area"
        Me.MenuClearMeasureData.Name = "MenuClearMeasureData"
        Me.MenuClearMeasureData.Text = "Measure Data area"
        Me.MenuClearFilterData.Name = "MenuClearFilterData"
        Me.MenuClearFilterData.Text = "Filter Data area"
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        Me.MenuClearRowFunctions.Name = "MenuClearRowFunctions"
        Me.MenuClearRowFunctions.Text = "Row Functions area"
        Me.MenuClearColumnFunctions.Name = "MenuClearColumnFunctions"
        Me.MenuClearColumnFunctions.Text = "Column Functions area"
        Me.RGSettings.Name = "RGSettings"
        Me.RGSettings.Text = "Settings"
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.C1SBSeperator1)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelServer)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator3)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelDatabase)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator4)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelCube)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator7)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 671)
        Me.CVSTatusBar.Name = "CVSTatusBar"
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.CVSTatusBar.Size = New System.Drawing.Size(792, 23)
        Me.CVSTatusBar.Text = "StatusStrip1"
        Me.SBPanelStatus.Name = "SBPanelStatus"
        Me.SBPanelStatus.Text = String.Empty
        Me.C1SBSeperator1.Name = "SBSeperator1"
        Me.SBPanelServer.Name = "SBPanelServer"
        Me.SBPanelServer.Text = "(Server)"
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        Me.SBPanelDatabase.Name = "SBPanelDatabase"
        Me.SBPanelDatabase.Text = "(Database)"
        Me.RibbonSeparator4.Name = "RibbonSeparator4"
        Me.SBPanelCube.Name = "SBPanelCube"
        Me.SBPanelCube.Text = "(Cube)"
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
        Me.SBProgressBar.Name = "SBProgressBar"
        Me.ButtonOK.Enabled = False
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Text = "Accept"
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Text = "Cancel"
        Me.CommandDockLeft.AutoSize = False
        Me.CommandDockLeft.Controls.Add(Me.TabLeft)
        Me.CommandDockLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.CommandDockLeft.DockingStyle = C1.Win.C1Command.DockingStyle.VS2008
        Me.CommandDockLeft.Id = 1
        Me.CommandDockLeft.Location = New System.Drawing.Point(0, 152)
        Me.CommandDockLeft.Name = "CommandDockLeft"
        Me.CommandDockLeft.Size = New System.Drawing.Size(200, 519)
        Me.TabLeft.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabLeft.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabLeft.CanAutoHide = True
        Me.TabLeft.CanMoveTabs = True
        Me.TabLeft.Controls.Add(Me.SPCubeObjects)
        Me.TabLeft.Location = New System.Drawing.Point(0, 0)
        Me.TabLeft.Name = "TabLeft"
        Me.TabLeft.ShowCaption = True
        Me.TabLeft.ShowSingleTab = False
        Me.TabLeft.Size = New System.Drawing.Size(200, 519)
        Me.TabLeft.TabIndex = 0
        Me.TabLeft.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabLeft.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        Me.SPCubeObjects.CaptionText = "Cube Objects"
        Me.SPCubeObjects.CaptionVisible = True
        Me.SPCubeObjects.Controls.Add(Me.TabCubeObjects)
        Me.SPCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.SPCubeObjects.Name = "SPCubeObjects"
        Me.SPCubeObjects.Size = New System.Drawing.Size(197, 518)
        Me.SPCubeObjects.TabIndex = 0
        Me.SPCubeObjects.Text = "Objects"
        Me.TabCubeObjects.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.TabCubeObjects.BoldSelected = True
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.ControlBottomOffset = 0
        Me.TabCubeObjects.ControlLeftOffset = 0
        Me.TabCubeObjects.ControlRightOffset = 0
        Me.TabCubeObjects.ControlTopOffset = 0
        Me.TabCubeObjects.CPTabPages.Add(Me.PageDimensions)
        Me.TabCubeObjects.CPTabPages.Add(Me.PageMeasures)
        Me.TabCubeObjects.CPTabPages.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawBorder = False
        Me.TabCubeObjects.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.TabCubeObjects.HotTrack = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.HighlightBorderColor = System.Drawing.Color.FromArgb(49, 106, 197)
        Me.TabCubeObjects.HighlightTextColor = System.Drawing.Color.White
        Me.TabCubeObjects.HotTrackColor = System.Drawing.Color.FromArgb(59, 135, 255)
        Me.TabCubeObjects.HoverUnderline = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 20)
        Me.TabCubeObjects.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.RoundedCorners = False
        Me.TabCubeObjects.ScrollButtons = True
        Me.TabCubeObjects.SelectedPageIndex = 0
        Me.TabCubeObjects.SelectedTabPage = Me.PageDimensions
        Me.TabCubeObjects.ShowToolTips = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 498)
        Me.TabCubeObjects.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.TabControl
        Me.TabCubeObjects.TabAreaColor = System.Drawing.Color.FromArgb(236, 239, 242)
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.White
        Me.TabCubeObjects.TabForeColor = System.Drawing.SystemColors.ControlText
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.Office
        Me.TabCubeObjects.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.TabCubeObjects.TextSelectedColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageDimensions.BorderColor = System.Drawing.Color.Transparent
        Me.PageDimensions.CaptionColor = System.Drawing.Color.Transparent
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Icon = Nothing
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 427)
        Me.PageDimensions.SmallImage = Nothing
        Me.PageDimensions.TabIndex = 0
        Me.PageDimensions.Text = "Dimensions"
        Me.PageDimensions.ToolTip = ""
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageMeasures.BorderColor = System.Drawing.Color.Transparent
        Me.PageMeasures.CaptionColor = System.Drawing.Color.Transparent
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.HeaderRectangle = New System.Drawing.Rectangle(1, 451, 195, 23)
        Me.PageMeasures.Icon = Nothing
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 427)
        Me.PageMeasures.SmallImage = Nothing
        Me.PageMeasures.TabIndex = 1
        Me.PageMeasures.Text = "Measures"
        Me.PageMeasures.ToolTip = ""
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageSets.BorderColor = System.Drawing.Color.Transparent
        Me.PageSets.CaptionColor = System.Drawing.Color.Transparent
        Me.PageSets.Image = Nothing
        Me.PageSets.HeaderRectangle = New System.Drawing.Rectangle(1, 474, 195, 23)
        Me.PageSets.Icon = Nothing
        Me.PageSets.Image = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 427)
        Me.PageSets.SmallImage = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Text = "Sets"
        Me.PageSets.ToolTip = ""
        Me.CommandDockBottom.AutoSize = False
        Me.CommandDockBottom.Controls.Add(Me.TabBottom)
        Me.CommandDockBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommandDockBottom.DockingStyle = C1.Win.C1Command.DockingStyle.VS2008
        Me.CommandDockBottom.Id = 3
        Me.CommandDockBottom.Location = New System.Drawing.Point(200, 471)
        Me.CommandDockBottom.Name = "CommandDockBottom"
        Me.CommandDockBottom.Size = New System.Drawing.Size(592, 200)
        Me.TabBottom.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabBottom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabBottom.CanAutoHide = True
        Me.TabBottom.CanMoveTabs = True
        Me.TabBottom.Controls.Add(Me.TPData)
        Me.TabBottom.Location = New System.Drawing.Point(0, 0)
        Me.TabBottom.Name = "TabBottom"
        Me.TabBottom.ShowSingleTab = False
        Me.TabBottom.Size = New System.Drawing.Size(592, 200)
        Me.TabBottom.TabIndex = 0
        Me.TabBottom.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabBottom.TabsSpacing = 5
        Me.TabBottom.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabBottom.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        Me.TPData.Controls.Add(Me.SPVData)
        Me.TPData.Location = New System.Drawing.Point(0, 3)
        Me.TPData.Name = "TPData"
        Me.TPData.Size = New System.Drawing.Size(592, 196)
        Me.TPData.TabIndex = 0
        Me.TPData.Text = "Data"
        Me.SPVData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPVData.ControlBottomOffset = 0
        Me.SPVData.ControlLeftOffset = 0
        Me.SPVData.ControlRightOffset = 0
        Me.SPVData.ControlTopOffset = 0
        Me.SPVData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVData.DrawBorder = False
        Me.SPVData.DrawBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVData.Id = "_3AF3475-683B-403F-8BE3-F7A717C82D8"
        Me.SPVData.Indent = 0
        Me.SPVData.Location = New System.Drawing.Point(0, 0)
        Me.SPVData.Name = "SPVData"
        Me.SPVData.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVData.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPVData.Resizable = False
        Me.SPVData.Size = New System.Drawing.Size(592, 196)
        Me.SPVData.SmallImage = Nothing
        Me.SPVData.SmartPanels.Add(Me.SPRowData)
        Me.SPVData.SmartPanels.Add(Me.SPMeasureData)
        Me.SPVData.SmartPanels.Add(Me.SPFilterData)
        Me.SPVData.SplitterbarSize = 4
        Me.SPVData.TabIndex = 0
        Me.SPVData.Text = "SmartPanelViewer1"
        Me.SPRowData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPRowData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPRowData.ControlBottomOffset = 0
        Me.SPRowData.ControlLeftOffset = 0
        Me.SPRowData.ControlRightOffset = 0
        Me.SPRowData.ControlTopOffset = 0
        Me.SPRowData.CPHeaders.Add(Me.HeaderRowData)
        Me.SPRowData.DrawBorder = False
        Me.SPRowData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPRowData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPRowData.IsActive = False
        Me.SPRowData.Indent = 0
        Me.SPRowData.Location = New System.Drawing.Point(0, 0)
        Me.SPRowData.Name = "SPRowData"
        Me.SPRowData.PanelCaption = ""
        Me.SPRowData.PanelId = "_93301B3-DFA7-4946-B801-73495F36DF8"
        Me.SPRowData.PanelPercent = New Decimal(New Integer() {3339, 0, 0, 131072})
        Me.SPRowData.Resizable = True
        Me.SPRowData.DrawBorder = False
        Me.SPRowData.Size = New System.Drawing.Size(195, 196)
        Me.SPRowData.SmartPanelViewer = Me.SPVData
        Me.SPRowData.TabIndex = 0
        Me.HeaderRowData.BackColor1 = System.Drawing.Color.Transparent
        Me.HeaderRowData.BorderColor = System.Drawing.Color.Transparent
        Me.HeaderRowData.DrawBounds = New System.Drawing.Rectangle(0, 0, 195, 21)
        Me.HeaderRowData.Description = ""
        Me.HeaderRowData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderRowData.ForeColor = System.Drawing.Color.Black
        Me.HeaderRowData.Image = Nothing
        Me.HeaderRowData.Image = Nothing
        Me.HeaderRowData.IsActive = True
        Me.HeaderRowData.Indent = 3
        Me.HeaderRowData.HeaderBorder = False
        Me.HeaderRowData.ImageVisible = False
        Me.HeaderRowData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.SmartPanel
        Me.HeaderRowData.Tag = Nothing
        Me.HeaderRowData.Text = "Row Data"
        Me.HeaderRowData.ToolTip = ""
        Me.SPMeasureData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPMeasureData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPMeasureData.ControlBottomOffset = 0
        Me.SPMeasureData.ControlLeftOffset = 0
        Me.SPMeasureData.ControlRightOffset = 0
        Me.SPMeasureData.ControlTopOffset = 0
        Me.SPMeasureData.CPHeaders.Add(Me.HeaderMeasureData)
        Me.SPMeasureData.DrawBorder = False
        Me.SPMeasureData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPMeasureData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPMeasureData.IsActive = False
        Me.SPMeasureData.Indent = 0
        Me.SPMeasureData.Location = New System.Drawing.Point(199, 0)
        Me.SPMeasureData.Name = "SPMeasureData"
        Me.SPMeasureData.PanelCaption = ""
        Me.SPMeasureData.PanelId = "_B8D43B8-1AF3-4B3C-A2ED-0C4E376D7F2"
        Me.SPMeasureData.PanelPercent = New Decimal(New Integer() {3339, 0, 0, 131072})
        Me.SPMeasureData.Resizable = True
        Me.SPMeasureData.DrawBorder = False
        Me.SPMeasureData.Size = New System.Drawing.Size(195, 196)
        Me.SPMeasureData.SmartPanelViewer = Me.SPVData
        Me.SPMeasureData.TabIndex = 2
        Me.HeaderMeasureData.BackColor1 = System.Drawing.Color.Transparent
        Me.HeaderMeasureData.BorderColor = System.Drawing.Color.Transparent
        Me.HeaderMeasureData.DrawBounds = New System.Drawing.Rectangle(0, 0, 195, 21)
        Me.HeaderMeasureData.Description = ""
        Me.HeaderMeasureData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderMeasureData.ForeColor = System.Drawing.Color.Black
        Me.HeaderMeasureData.Image = Nothing
        Me.HeaderMeasureData.Image = Nothing
        Me.HeaderMeasureData.IsActive = True
        Me.HeaderMeasureData.Indent = 3
        Me.HeaderMeasureData.HeaderBorder = False
        Me.HeaderMeasureData.ImageVisible = False
        Me.HeaderMeasureData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.SmartPanel
        Me.HeaderMeasureData.Tag = Nothing
        Me.HeaderMeasureData.Text = "Measure Data"
        Me.HeaderMeasureData.ToolTip = ""
        Me.SPFilterData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPFilterData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPFilterData.ControlBottomOffset = 0
        Me.SPFilterData.ControlLeftOffset = 0
        Me.SPFilterData.ControlRightOffset = 0
        Me.SPFilterData.ControlTopOffset = 0
        Me.SPFilterData.CPHeaders.Add(Me.HeaderFilterData)
        Me.SPFilterData.DrawBorder = False
        Me.SPFilterData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPFilterData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPFilterData.IsActive = False
        Me.SPFilterData.Indent = 0
        Me.SPFilterData.Location = New System.Drawing.Point(398, 0)
        Me.SPFilterData.Name = "SPFilterData"
        Me.SPFilterData.PanelCaption = ""
        Me.SPFilterData.PanelId = "_D6ADC5B-3A1B-43FB-BD88-47ECA9A0E6B"
        Me.SPFilterData.PanelPercent = New Decimal(New Integer() {3322, 0, 0, 131072})
        Me.SPFilterData.Resizable = True
        Me.SPFilterData.DrawBorder = False
        Me.SPFilterData.Size = New System.Drawing.Size(194, 196)
        Me.SPFilterData.SmartPanelViewer = Me.SPVData
        Me.SPFilterData.TabIndex = 4
        Me.HeaderFilterData.BackColor1 = System.Drawing.Color.Transparent
        Me.HeaderFilterData.BorderColor = System.Drawing.Color.Transparent
        Me.HeaderFilterData.DrawBounds = New System.Drawing.Rectangle(0, 0, 194, 21)
        Me.HeaderFilterData.Description = ""
        Me.HeaderFilterData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderFilterData.ForeColor = System.Drawing.Color.Black
        Me.HeaderFilterData.Image = Nothing
        Me.HeaderFilterData.Image = Nothing
        Me.HeaderFilterData.IsActive = True
        Me.HeaderFilterData.Indent = 3
        Me.HeaderFilterData.HeaderBorder = False
        Me.HeaderFilterData.ImageVisible = False
        Me.HeaderFilterData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.SmartPanel
        Me.HeaderFilterData.Tag = Nothing
        Me.HeaderFilterData.Text = "Filter Data"
        Me.HeaderFilterData.ToolTip = ""
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Controls.Add(Me.C1DockingTabPage1)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(200, 152)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.ShowTabList = False
        Me.TabMain.Size = New System.Drawing.Size(592, 319)
        Me.TabMain.TabIndex = 8
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        Me.C1DockingTabPage1.Controls.Add(Me.SPTable)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(590, 317)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Page1"
        Me.SPTable.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPTable.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPTable.ControlBottomOffset = 0
        Me.SPTable.ControlLeftOffset = 0
        Me.SPTable.ControlRightOffset = 0
        Me.SPTable.ControlTopOffset = 0
        Me.SPTable.CPHeaders.Add(Me.HeaderTable)
        Me.SPTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPTable.DrawBorder = False
        Me.SPTable.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPTable.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPTable.IsActive = True
        Me.SPTable.Indent = 0
        Me.SPTable.Location = New System.Drawing.Point(0, 0)
        Me.SPTable.Name = "SPTable"
        Me.SPTable.PanelCaption = ""
        Me.SPTable.PanelId = "_DD929FF-5DF7-4898-B92E-332686661A4"
        Me.SPTable.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPTable.Resizable = True
        Me.SPTable.DrawBorder = False
        Me.SPTable.Size = New System.Drawing.Size(590, 317)
        Me.SPTable.SmartPanelViewer = Nothing
        Me.SPTable.TabIndex = 1
        Me.HeaderTable.BackColor1 = System.Drawing.Color.WhiteSmoke
        Me.HeaderTable.BorderColor = System.Drawing.Color.Transparent
        Me.HeaderTable.DrawBounds = New System.Drawing.Rectangle(0, 0, 590, 21)
        Me.HeaderTable.Description = ""
        Me.HeaderTable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HeaderTable.ForeColor = System.Drawing.Color.Black
        Me.HeaderTable.Image = Nothing
        Me.HeaderTable.Image = Nothing
        Me.HeaderTable.IsActive = True
        Me.HeaderTable.Indent = 3
        Me.HeaderTable.HeaderBorder = False
        Me.HeaderTable.ImageVisible = False
        Me.HeaderTable.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Report
        Me.HeaderTable.Tag = Nothing
        Me.HeaderTable.Text = "Segmentation Analysis"
        Me.HeaderTable.ToolTip = ""
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 694)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.CommandDockBottom)
        Me.Controls.Add(Me.CommandDockLeft)
        Me.Controls.Add(Me.CVSTatusBar)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "SegmentationAnalysisReportBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Segmentation Analysis report"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockLeft.ResumeLayout(False)
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLeft.ResumeLayout(False)
        Me.SPCubeObjects.ResumeLayout(False)
        CType(Me.CommandDockBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockBottom.ResumeLayout(False)
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBottom.ResumeLayout(False)
        Me.TPData.ResumeLayout(False)
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVData.ResumeLayout(False)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
