Partial Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SegmentationWindow))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar
        Me.MenuHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.RCTAnalysis = New C1.Win.C1Ribbon.RibbonContextualTabGroup
        Me.RTSegmentation = New C1.Win.C1Ribbon.RibbonTab
        Me.RGSegmentationSelectedMeasure3 = New C1.Win.C1Ribbon.RibbonGroup
        Me.RGSegementationBasedOn3 = New C1.Win.C1Ribbon.RibbonGroup
        Me.RGSegementation3View = New C1.Win.C1Ribbon.RibbonGroup
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab
        Me.RGGeneral = New C1.Win.C1Ribbon.RibbonGroup
        Me.MenuSave = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.MenuExecute = New C1.Win.C1Ribbon.RibbonButton
        Me.RGClear = New C1.Win.C1Ribbon.RibbonGroup
        Me.MenuClear = New C1.Win.C1Ribbon.RibbonMenu
        Me.MenuClearAll = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.MenuClearRowData = New C1.Win.C1Ribbon.RibbonButton
        Me.MenuClearMeasureData = New C1.Win.C1Ribbon.RibbonButton
        Me.MenuClearFilterData = New C1.Win.C1Ribbon.RibbonButton
        Me.RGMeasureGroup = New C1.Win.C1Ribbon.RibbonGroup
        Me.RCBMeasureGroup = New C1.Win.C1Ribbon.RibbonComboBox
        Me.RGSettings = New C1.Win.C1Ribbon.RibbonGroup
        Me.RGGraph = New C1.Win.C1Ribbon.RibbonGroup
        Me.RBSegmentationAnalysisGraphSegments = New C1.Win.C1Ribbon.RibbonButton
        Me.RBSegmentationAnalysisGraphPareto = New C1.Win.C1Ribbon.RibbonButton
        Me.RGConnectTo = New C1.Win.C1Ribbon.RibbonGroup
        Me.RGFilters = New C1.Win.C1Ribbon.RibbonGroup
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel
        Me.SBSeperator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.SBPanelServer = New C1.Win.C1Ribbon.RibbonLabel
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.SBPanelCube = New C1.Win.C1Ribbon.RibbonLabel
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.CommandDockLeft = New C1.Win.C1Command.C1CommandDock
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab
        Me.SPCubeObjects = New C1.Win.C1Command.C1DockingTabPage
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage
        Me.CommandDockBottom = New C1.Win.C1Command.C1CommandDock
        Me.TabBottom = New C1.Win.C1Command.C1DockingTab
        Me.TPData = New C1.Win.C1Command.C1DockingTabPage
        Me.SPVData = New Cydalio.Win.Controls.SmartPanelViewer
        Me.SPRowData = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderRowData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPMeasureData = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderMeasureData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPFilterData = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderFilterData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TabMain = New C1.Win.C1Command.C1DockingTab
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage
        Me.SPTable = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderTable = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock
        Me.DockingTabRight = New C1.Win.C1Command.C1DockingTab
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
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockRight.SuspendLayout()
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.ContextualTabGroups.Add(Me.RCTAnalysis)
        Me.C1Ribbon1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(792, 152)
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Text = "Design"
        Me.RibbonApplicationMenu1.Visible = False
        Me.RibbonApplicationMenu1.Enabled = True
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
        'RCTAnalysis
        '
        Me.RCTAnalysis.Name = "RCTAnalysis"
        Me.RCTAnalysis.Tabs.Add(Me.RTSegmentation)
        Me.RCTAnalysis.Text = "Analysis"
        '
        'RTSegmentation
        '
        Me.RTSegmentation.Groups.Add(Me.RGSegmentationSelectedMeasure3)
        Me.RTSegmentation.Groups.Add(Me.RGSegementationBasedOn3)
        Me.RTSegmentation.Groups.Add(Me.RGSegementation3View)
        Me.RTSegmentation.Name = "RTSegmentation"
        Me.RTSegmentation.Text = "Segmenation"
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
        'RibbonQat1
        '
        Me.RibbonQat1.Enabled = False
        Me.RibbonQat1.Name = "RibbonQat1"
        Me.RibbonQat1.Visible = False
        '
        'RTHome
        '
        Me.RTHome.Groups.Add(Me.RGGeneral)
        Me.RTHome.Groups.Add(Me.RGClear)
        Me.RTHome.Groups.Add(Me.RGMeasureGroup)
        Me.RTHome.Groups.Add(Me.RGSettings)
        Me.RTHome.Groups.Add(Me.RGGraph)
        Me.RTHome.Groups.Add(Me.RGConnectTo)
        Me.RTHome.Groups.Add(Me.RGFilters)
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
        'MenuSave
        '
        Me.MenuSave.Enabled = False
        Me.MenuSave.LargeImage = CType(resources.GetObject("MenuSave.LargeImage"), System.Drawing.Image)
        Me.MenuSave.Name = "MenuSave"
        Me.MenuSave.Text = "Save as..."
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'MenuExecute
        '
        Me.MenuExecute.Enabled = False
        Me.MenuExecute.LargeImage = CType(resources.GetObject("MenuExecute.LargeImage"), System.Drawing.Image)
        Me.MenuExecute.Name = "MenuExecute"
        Me.MenuExecute.Text = "Execute"
        '
        'RGClear
        '
        Me.RGClear.Items.Add(Me.MenuClear)
        Me.RGClear.Name = "RGClear"
        Me.RGClear.Text = "Clear"
        '
        'MenuClear
        '
        Me.MenuClear.Enabled = False
        Me.MenuClear.Items.Add(Me.MenuClearAll)
        Me.MenuClear.Items.Add(Me.RibbonSeparator5)
        Me.MenuClear.Items.Add(Me.MenuClearRowData)
        Me.MenuClear.Items.Add(Me.MenuClearMeasureData)
        Me.MenuClear.Items.Add(Me.MenuClearFilterData)
        Me.MenuClear.LargeImage = CType(resources.GetObject("MenuClear.LargeImage"), System.Drawing.Image)
        Me.MenuClear.Name = "MenuClear"
        Me.MenuClear.Text = "Clear"
        '
        'MenuClearAll
        '
        Me.MenuClearAll.Name = "MenuClearAll"
        Me.MenuClearAll.Text = "All"
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        '
        'MenuClearRowData
        '
        Me.MenuClearRowData.Name = "MenuClearRowData"
        Me.MenuClearRowData.Text = "Row Data area"
        '
        'MenuClearMeasureData
        '
        Me.MenuClearMeasureData.Name = "MenuClearMeasureData"
        Me.MenuClearMeasureData.Text = "Measure Data area"
        '
        'MenuClearFilterData
        '
        Me.MenuClearFilterData.Name = "MenuClearFilterData"
        Me.MenuClearFilterData.Text = "Filter Data area"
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
        Me.RCBMeasureGroup.ReadOnly = True
        Me.RCBMeasureGroup.TextAreaWidth = 120
        '
        'RGSettings
        '
        Me.RGSettings.Name = "RGSettings"
        Me.RGSettings.Text = "Settings"
        '
        'RGGraph
        '
        Me.RGGraph.Items.Add(Me.RBSegmentationAnalysisGraphSegments)
        Me.RGGraph.Items.Add(Me.RBSegmentationAnalysisGraphPareto)
        Me.RGGraph.Name = "RGGraph"
        Me.RGGraph.Text = "Graph"
        '
        'RBSegmentationAnalysisGraphSegments
        '
        Me.RBSegmentationAnalysisGraphSegments.Name = "RBSegmentationAnalysisGraphSegments"
        Me.RBSegmentationAnalysisGraphSegments.SmallImage = CType(resources.GetObject("RBSegmentationAnalysisGraphSegments.SmallImage"), System.Drawing.Image)
        Me.RBSegmentationAnalysisGraphSegments.Text = "Segment"
        '
        'RBSegmentationAnalysisGraphPareto
        '
        Me.RBSegmentationAnalysisGraphPareto.Name = "RBSegmentationAnalysisGraphPareto"
        Me.RBSegmentationAnalysisGraphPareto.SmallImage = CType(resources.GetObject("RBSegmentationAnalysisGraphPareto.SmallImage"), System.Drawing.Image)
        Me.RBSegmentationAnalysisGraphPareto.Text = "Pareto"
        '
        'RGConnectTo
        '
        Me.RGConnectTo.Name = "RGConnectTo"
        Me.RGConnectTo.Text = "Connect to"
        '
        'RGFilters
        '
        Me.RGFilters.Name = "RGFilters"
        Me.RGFilters.Text = "Filters"
        '
        'CVSTatusBar
        '
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBSeperator1)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelServer)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator3)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelDatabase)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator4)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelCube)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator7)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 671)
        Me.CVSTatusBar.Name = "CVSTatusBar"
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.CVSTatusBar.Size = New System.Drawing.Size(792, 23)
        Me.CVSTatusBar.Text = "StatusStrip1"
        '
        'SBPanelStatus
        '
        Me.SBPanelStatus.Name = "SBPanelStatus"
        Me.SBPanelStatus.Text = "Ready"
        '
        'SBSeperator1
        '
        Me.SBSeperator1.Name = "SBSeperator1"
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
        'RibbonSeparator7
        '
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
        '
        'SBProgressBar
        '
        Me.SBProgressBar.Name = "SBProgressBar"
        '
        'ButtonOK
        '
        Me.ButtonOK.Enabled = False
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Text = "Accept"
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
        Me.CommandDockLeft.AllowFloat = False
        Me.CommandDockLeft.Controls.Add(Me.TabLeft)
        Me.CommandDockLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.CommandDockLeft.DockingStyle = CType(3, C1.Win.C1Command.DockingStyle)
        Me.CommandDockLeft.Id = 1
        Me.CommandDockLeft.Location = New System.Drawing.Point(0, 152)
        Me.CommandDockLeft.Name = "CommandDockLeft"
        Me.CommandDockLeft.Size = New System.Drawing.Size(200, 519)
        '
        'TabLeft
        '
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
        Me.TabLeft.TabSizeMode = CType(1, C1.Win.C1Command.TabSizeModeEnum)
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabLeft.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'SPCubeObjects
        '
        Me.SPCubeObjects.CaptionText = "Cube Objects"
        Me.SPCubeObjects.CaptionVisible = True
        Me.SPCubeObjects.Controls.Add(Me.TabCubeObjects)
        Me.SPCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.SPCubeObjects.Name = "SPCubeObjects"
        Me.SPCubeObjects.Size = New System.Drawing.Size(197, 518)
        Me.SPCubeObjects.TabIndex = 0
        Me.SPCubeObjects.Text = "Objects"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabCubeObjects.BorderVisible = True
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.VS2010
        Me.TabCubeObjects.ContentMarginBottom = 0
        Me.TabCubeObjects.ContentMarginLeft = 0
        Me.TabCubeObjects.ContentMarginRight = 0
        Me.TabCubeObjects.ContentMarginTop = 0
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawFocusRectangle = False
        Me.TabCubeObjects.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabCubeObjects.FlatBorder = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.HeaderColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabCubeObjects.HeaderColorBorder = System.Drawing.SystemColors.ControlDark
        Me.TabCubeObjects.HeaderColorEnd = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabCubeObjects.HotTrack = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 21)
        Me.TabCubeObjects.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.VS2010
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.RaisedTabs = False
        Me.TabCubeObjects.RoundedTabs = True
        Me.TabCubeObjects.SelectedIndex = 0
        Me.TabCubeObjects.SelectedPage = Me.PageDimensions
        Me.TabCubeObjects.ShowTabs = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 497)
        Me.TabCubeObjects.Style = Cydalio.Win.Controls.SuperHeaderTypeEnum.Standard
        Me.TabCubeObjects.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCubeObjects.TabBorderColor = System.Drawing.SystemColors.ControlDark
        Me.TabCubeObjects.TabColor = System.Drawing.SystemColors.Control
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2003
        Me.TabCubeObjects.TextAlign = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabCubeObjects.TextColorSelected = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageDimensions.BackColorEnd = System.Drawing.Color.Transparent
        Me.PageDimensions.BorderColor = System.Drawing.Color.Transparent
        Me.PageDimensions.Content = Nothing
        Me.PageDimensions.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.Key = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 426)
        Me.PageDimensions.SuperToolTip = Nothing
        Me.PageDimensions.TabIndex = 0
        Me.PageDimensions.Text = "Dimensions"
        Me.PageDimensions.ToolTipText = ""
        '
        'PageMeasures
        '
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageMeasures.BackColorEnd = System.Drawing.Color.Transparent
        Me.PageMeasures.BorderColor = System.Drawing.Color.Transparent
        Me.PageMeasures.Content = Nothing
        Me.PageMeasures.HeaderRectangle = New System.Drawing.Rectangle(1, 450, 195, 23)
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.Key = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 426)
        Me.PageMeasures.SuperToolTip = Nothing
        Me.PageMeasures.TabIndex = 1
        Me.PageMeasures.Text = "Measures"
        Me.PageMeasures.ToolTipText = ""
        '
        'PageSets
        '
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageSets.BackColorEnd = System.Drawing.Color.Transparent
        Me.PageSets.BorderColor = System.Drawing.Color.Transparent
        Me.PageSets.Content = Nothing
        Me.PageSets.HeaderRectangle = New System.Drawing.Rectangle(1, 473, 195, 23)
        Me.PageSets.Image = Nothing
        Me.PageSets.Key = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 426)
        Me.PageSets.SuperToolTip = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Text = "Sets"
        Me.PageSets.ToolTipText = ""
        '
        'CommandDockBottom
        '
        Me.CommandDockBottom.AllowFloat = False
        Me.CommandDockBottom.Controls.Add(Me.TabBottom)
        Me.CommandDockBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommandDockBottom.DockingStyle = CType(3, C1.Win.C1Command.DockingStyle)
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
        Me.TabBottom.Controls.Add(Me.TPData)
        Me.TabBottom.Location = New System.Drawing.Point(0, 0)
        Me.TabBottom.Name = "TabBottom"
        Me.TabBottom.ShowSingleTab = False
        Me.TabBottom.Size = New System.Drawing.Size(392, 200)
        Me.TabBottom.TabIndex = 0
        Me.TabBottom.TabSizeMode = CType(1, C1.Win.C1Command.TabSizeModeEnum)
        Me.TabBottom.TabsSpacing = 5
        Me.TabBottom.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabBottom.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'TPData
        '
        Me.TPData.Controls.Add(Me.SPVData)
        Me.TPData.Location = New System.Drawing.Point(0, 3)
        Me.TPData.Name = "TPData"
        Me.TPData.Size = New System.Drawing.Size(392, 196)
        Me.TPData.TabIndex = 0
        Me.TPData.Text = "Data"
        '
        'SPVData
        '
        Me.SPVData.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPVData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.VS2010
        Me.SPVData.ContentMarginBottom = 0
        Me.SPVData.ContentMarginLeft = 0
        Me.SPVData.ContentMarginRight = 0
        Me.SPVData.ContentMarginTop = 0
        Me.SPVData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVData.DrawBorder = False
        Me.SPVData.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPVData.Key = "_3AF3475-683B-403F-8BE3-F7A717C82D8"
        Me.SPVData.LeftMargin = 0
        Me.SPVData.Location = New System.Drawing.Point(0, 0)
        Me.SPVData.Name = "SPVData"
        Me.SPVData.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVData.PanelRatio = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPVData.Resizable = False
        Me.SPVData.Size = New System.Drawing.Size(392, 196)
        Me.SPVData.SmallImageList = Nothing
        Me.SPVData.SmartPanels.Add(Me.SPRowData)
        Me.SPVData.SmartPanels.Add(Me.SPMeasureData)
        Me.SPVData.SmartPanels.Add(Me.SPFilterData)
        Me.SPVData.Spacing = 4
        Me.SPVData.TabIndex = 0
        Me.SPVData.Text = "SmartPanelViewer1"
        '
        'SPRowData
        '
        Me.SPRowData.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPRowData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.VS2010
        Me.SPRowData.ContentMarginBottom = 0
        Me.SPRowData.ContentMarginLeft = 0
        Me.SPRowData.ContentMarginRight = 0
        Me.SPRowData.ContentMarginTop = 0
        Me.SPRowData.Controls.Add(Me.HeaderRowData)
        Me.SPRowData.DrawBorder = False
        Me.SPRowData.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPRowData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPRowData.FullSize = False
        Me.SPRowData.Indent = 0
        Me.SPRowData.Location = New System.Drawing.Point(0, 0)
        Me.SPRowData.Name = "SPRowData"
        Me.SPRowData.PanelCaption = ""
        Me.SPRowData.PanelKey = "_93301B3-DFA7-4946-B801-73495F36DF8"
        Me.SPRowData.PanelPercent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPRowData.PanelVisible = True
        Me.SPRowData.ShowMinimizeIcon = False
        Me.SPRowData.Size = New System.Drawing.Size(128, 196)
        Me.SPRowData.SmartPanelViewer = Me.SPVData
        Me.SPRowData.TabIndex = 0
        '
        'HeaderRowData
        '
        Me.HeaderRowData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderRowData.BackColorEnd = System.Drawing.Color.Transparent
        Me.HeaderRowData.CaptionRectangle = New System.Drawing.Rectangle(0, 0, 128, 21)
        Me.HeaderRowData.Description = ""
        Me.HeaderRowData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderRowData.ForeColor = System.Drawing.Color.Black
        Me.HeaderRowData.Icon = Nothing
        Me.HeaderRowData.Image = Nothing
        Me.HeaderRowData.ImageVisible = True
        Me.HeaderRowData.Indent = 3
        Me.HeaderRowData.PanelCollapsed = False
        Me.HeaderRowData.ShowMinimizeIcon = False
        Me.HeaderRowData.Style = Cydalio.Win.Controls.SuperHeaderTypeEnum.Office2010
        Me.HeaderRowData.SuperToolTip = Nothing
        Me.HeaderRowData.Text = "Row data"
        Me.HeaderRowData.ToolTipText = ""
        '
        'SPMeasureData
        '
        Me.SPMeasureData.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPMeasureData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.VS2010
        Me.SPMeasureData.ContentMarginBottom = 0
        Me.SPMeasureData.ContentMarginLeft = 0
        Me.SPMeasureData.ContentMarginRight = 0
        Me.SPMeasureData.ContentMarginTop = 0
        Me.SPMeasureData.Controls.Add(Me.HeaderMeasureData)
        Me.SPMeasureData.DrawBorder = False
        Me.SPMeasureData.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPMeasureData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPMeasureData.FullSize = False
        Me.SPMeasureData.Indent = 0
        Me.SPMeasureData.Location = New System.Drawing.Point(132, 0)
        Me.SPMeasureData.Name = "SPMeasureData"
        Me.SPMeasureData.PanelCaption = ""
        Me.SPMeasureData.PanelKey = "_B8D43B8-1AF3-4B3C-A2ED-0C4E376D7F2"
        Me.SPMeasureData.PanelPercent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPMeasureData.PanelVisible = True
        Me.SPMeasureData.ShowMinimizeIcon = False
        Me.SPMeasureData.Size = New System.Drawing.Size(128, 196)
        Me.SPMeasureData.SmartPanelViewer = Me.SPVData
        Me.SPMeasureData.TabIndex = 2
        '
        'HeaderMeasureData
        '
        Me.HeaderMeasureData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderMeasureData.BackColorEnd = System.Drawing.Color.Transparent
        Me.HeaderMeasureData.CaptionRectangle = New System.Drawing.Rectangle(0, 0, 128, 21)
        Me.HeaderMeasureData.Description = ""
        Me.HeaderMeasureData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderMeasureData.ForeColor = System.Drawing.Color.Black
        Me.HeaderMeasureData.Icon = Nothing
        Me.HeaderMeasureData.Image = Nothing
        Me.HeaderMeasureData.ImageVisible = True
        Me.HeaderMeasureData.Indent = 3
        Me.HeaderMeasureData.PanelCollapsed = False
        Me.HeaderMeasureData.ShowMinimizeIcon = False
        Me.HeaderMeasureData.Style = Cydalio.Win.Controls.SuperHeaderTypeEnum.Office2010
        Me.HeaderMeasureData.SuperToolTip = Nothing
        Me.HeaderMeasureData.Text = "Measure Data"
        Me.HeaderMeasureData.ToolTipText = ""
        '
        'SPFilterData
        '
        Me.SPFilterData.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPFilterData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.VS2010
        Me.SPFilterData.ContentMarginBottom = 0
        Me.SPFilterData.ContentMarginLeft = 0
        Me.SPFilterData.ContentMarginRight = 0
        Me.SPFilterData.ContentMarginTop = 0
        Me.SPFilterData.Controls.Add(Me.HeaderFilterData)
        Me.SPFilterData.DrawBorder = False
        Me.SPFilterData.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPFilterData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPFilterData.FullSize = False
        Me.SPFilterData.Indent = 0
        Me.SPFilterData.Location = New System.Drawing.Point(264, 0)
        Me.SPFilterData.Name = "SPFilterData"
        Me.SPFilterData.PanelCaption = ""
        Me.SPFilterData.PanelKey = "_D6ADC5B-3A1B-43FB-BD88-47ECA9A0E6B"
        Me.SPFilterData.PanelPercent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPFilterData.PanelVisible = True
        Me.SPFilterData.ShowMinimizeIcon = False
        Me.SPFilterData.Size = New System.Drawing.Size(128, 196)
        Me.SPFilterData.SmartPanelViewer = Me.SPVData
        Me.SPFilterData.TabIndex = 4
        '
        'HeaderFilterData
        '
        Me.HeaderFilterData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderFilterData.BackColorEnd = System.Drawing.Color.Transparent
        Me.HeaderFilterData.CaptionRectangle = New System.Drawing.Rectangle(0, 0, 128, 21)
        Me.HeaderFilterData.Description = ""
        Me.HeaderFilterData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderFilterData.ForeColor = System.Drawing.Color.Black
        Me.HeaderFilterData.Icon = Nothing
        Me.HeaderFilterData.Image = Nothing
        Me.HeaderFilterData.ImageVisible = True
        Me.HeaderFilterData.Indent = 3
        Me.HeaderFilterData.PanelCollapsed = False
        Me.HeaderFilterData.ShowMinimizeIcon = False
        Me.HeaderFilterData.Style = Cydalio.Win.Controls.SuperHeaderTypeEnum.Office2010
        Me.HeaderFilterData.SuperToolTip = Nothing
        Me.HeaderFilterData.Text = "Filter Data"
        Me.HeaderFilterData.ToolTipText = ""
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Controls.Add(Me.C1DockingTabPage1)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(200, 152)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.ShowTabs = False
        Me.TabMain.Size = New System.Drawing.Size(392, 319)
        Me.TabMain.TabIndex = 8
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.SPTable)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(390, 317)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Page1"
        '
        'SPTable
        '
        Me.SPTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPTable.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.VS2010
        Me.SPTable.ContentMarginBottom = 0
        Me.SPTable.ContentMarginLeft = 0
        Me.SPTable.ContentMarginRight = 0
        Me.SPTable.ContentMarginTop = 0
        Me.SPTable.Controls.Add(Me.HeaderTable)
        Me.SPTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPTable.DrawBorder = False
        Me.SPTable.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPTable.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPTable.FullSize = True
        Me.SPTable.Indent = 0
        Me.SPTable.Location = New System.Drawing.Point(0, 0)
        Me.SPTable.Name = "SPTable"
        Me.SPTable.PanelCaption = ""
        Me.SPTable.PanelKey = "_DD929FF-5DF7-4898-B92E-332686661A4"
        Me.SPTable.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPTable.PanelVisible = True
        Me.SPTable.ShowMinimizeIcon = False
        Me.SPTable.Size = New System.Drawing.Size(390, 317)
        Me.SPTable.SmartPanelViewer = Nothing
        Me.SPTable.TabIndex = 1
        '
        'HeaderTable
        '
        Me.HeaderTable.BackColor = System.Drawing.Color.White
        Me.HeaderTable.BackColorEnd = System.Drawing.Color.Transparent
        Me.HeaderTable.CaptionRectangle = New System.Drawing.Rectangle(0, 0, 390, 21)
        Me.HeaderTable.Description = ""
        Me.HeaderTable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HeaderTable.ForeColor = System.Drawing.Color.Black
        Me.HeaderTable.Icon = Nothing
        Me.HeaderTable.Image = Nothing
        Me.HeaderTable.ImageVisible = True
        Me.HeaderTable.Indent = 3
        Me.HeaderTable.PanelCollapsed = False
        Me.HeaderTable.ShowMinimizeIcon = False
        Me.HeaderTable.Style = Cydalio.Win.Controls.SuperHeaderTypeEnum.Office2007
        Me.HeaderTable.SuperToolTip = Nothing
        Me.HeaderTable.Text = "Segmentation Analysis"
        Me.HeaderTable.ToolTipText = ""
        '
        'CommandDockRight
        '
        Me.CommandDockRight.AllowFloat = False
        Me.CommandDockRight.Controls.Add(Me.DockingTabRight)
        Me.CommandDockRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.CommandDockRight.DockingStyle = CType(3, C1.Win.C1Command.DockingStyle)
        Me.CommandDockRight.Id = 4
        Me.CommandDockRight.Location = New System.Drawing.Point(592, 152)
        Me.CommandDockRight.Name = "CommandDockRight"
        Me.CommandDockRight.Size = New System.Drawing.Size(200, 519)
        '
        'DockingTabRight
        '
        Me.DockingTabRight.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.DockingTabRight.AutoHiding = True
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
        'SegmentationWindow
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
        Me.Name = "SegmentationWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Segmentation Analysis report"
        Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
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
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockRight.ResumeLayout(False)
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
