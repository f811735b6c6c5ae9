' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.Win.Controls

Partial Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Public WithEvents CommandDockLeft As C1.Win.C1Command.C1CommandDock
    Public WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Public WithEvents SPCubeObjects As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Public WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Public WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Public WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
    Public WithEvents CommandDockBottom As C1.Win.C1Command.C1CommandDock
    Public WithEvents TabBottom As C1.Win.C1Command.C1DockingTab
    Public WithEvents TPData As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents SPVData As Cydalio.Win.Controls.SmartPanelViewer
    Public WithEvents SPRowData As Cydalio.Win.Controls.SmartPanel
    Public WithEvents HeaderRow As Cydalio.Win.Controls.CPHeader
    Public WithEvents SPMeasureData As Cydalio.Win.Controls.SmartPanel
    Public WithEvents CPHeaderMeasure As Cydalio.Win.Controls.CPHeader
    Public WithEvents SPFilterData As Cydalio.Win.Controls.SmartPanel
    Public WithEvents CPHeaderFilter As Cydalio.Win.Controls.CPHeader
    Public WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Public WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents SPTable As Cydalio.Win.Controls.SmartPanel
    Public WithEvents HeaderSegAnalysis As Cydalio.Win.Controls.CPHeader
    Public WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock
    Public WithEvents DockingTabRight As C1.Win.C1Command.C1DockingTab

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar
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
        Me.HeaderRow = New Cydalio.Win.Controls.CPHeader
        Me.SPMeasureData = New Cydalio.Win.Controls.SmartPanel
        Me.CPHeaderMeasure = New Cydalio.Win.Controls.CPHeader
        Me.SPFilterData = New Cydalio.Win.Controls.SmartPanel
        Me.CPHeaderFilter = New Cydalio.Win.Controls.CPHeader
        Me.TabMain = New C1.Win.C1Command.C1DockingTab
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage
        Me.SPTable = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderSegAnalysis = New Cydalio.Win.Controls.CPHeader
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
        Me.SPVData.SuspendLayout()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockRight.SuspendLayout()
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DockingTabRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.ContextualTabGroups.Add(Me.RCTAnalysis)
        Me.C1Ribbon1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(862, 160)
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Text = "ApplicationMenu"
        Me.RibbonApplicationMenu1.Visible = False
        Me.RibbonApplicationMenu1.Win7Look = True
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'RCTAnalysis
        '
        Me.RCTAnalysis.Name = "RCTAnalysis"
        Me.RCTAnalysis.Tabs.Add(Me.RTSegmentation)
        '
        'RTSegmentation
        '
        Me.RTSegmentation.Groups.AddRange(New C1.Win.C1Ribbon.RibbonGroup() {Me.RGSegmentationSelectedMeasure3, Me.RGSegementationBasedOn3, Me.RGSegementation3View})
        Me.RTSegmentation.Name = "RTSegmentation"
        '
        'RGSegmentationSelectedMeasure3
        '
        Me.RGSegmentationSelectedMeasure3.Name = "RGSegmentationSelectedMeasure3"
        '
        'RGSegementationBasedOn3
        '
        Me.RGSegementationBasedOn3.Name = "RGSegementationBasedOn3"
        '
        'RGSegementation3View
        '
        Me.RGSegementation3View.Name = "RGSegementation3View"
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        '
        'RTHome
        '
        Me.RTHome.Groups.AddRange(New C1.Win.C1Ribbon.RibbonGroup() {Me.RGGeneral, Me.RGClear, Me.RGMeasureGroup, Me.RGSettings, Me.RGGraph, Me.RGConnectTo, Me.RGFilters})
        Me.RTHome.Name = "RTHome"
        '
        'RGGeneral
        '
        Me.RGGeneral.Items.AddRange(New C1.Win.C1Ribbon.RibbonItem() {Me.MenuSave, Me.RibbonSeparator2, Me.MenuExecute})
        Me.RGGeneral.Name = "RGGeneral"
        '
        'MenuSave
        '
        Me.MenuSave.Name = "MenuSave"
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'MenuExecute
        '
        Me.MenuExecute.Name = "MenuExecute"
        '
        'RGClear
        '
        Me.RGClear.Items.AddRange(New C1.Win.C1Ribbon.RibbonItem() {Me.MenuClear})
        Me.RGClear.Name = "RGClear"
        '
        'MenuClear
        '
        Me.MenuClear.DefaultButton = Me.MenuClearAll
        Me.MenuClear.Items.AddRange(New C1.Win.C1Ribbon.RibbonItem() {Me.MenuClearAll, Me.RibbonSeparator5, Me.MenuClearRowData, Me.MenuClearMeasureData, Me.MenuClearFilterData})
        Me.MenuClear.Name = "MenuClear"
        '
        'MenuClearAll
        '
        Me.MenuClearAll.Name = "MenuClearAll"
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        '
        'MenuClearRowData
        '
        Me.MenuClearRowData.Name = "MenuClearRowData"
        '
        'MenuClearMeasureData
        '
        Me.MenuClearMeasureData.Name = "MenuClearMeasureData"
        '
        'MenuClearFilterData
        '
        Me.MenuClearFilterData.Name = "MenuClearFilterData"
        '
        'RGMeasureGroup
        '
        Me.RGMeasureGroup.Items.AddRange(New C1.Win.C1Ribbon.RibbonItem() {Me.RCBMeasureGroup})
        Me.RGMeasureGroup.Name = "RGMeasureGroup"
        '
        'RCBMeasureGroup
        '
        Me.RCBMeasureGroup.ListWidth = 200
        Me.RCBMeasureGroup.Name = "RCBMeasureGroup"
        Me.RCBMeasureGroup.Text = "Measure Group"
        Me.RCBMeasureGroup.TextAlign = System.Drawing.StringAlignment.Near
        Me.RCBMeasureGroup.TextSpacing = 4
        Me.RCBMeasureGroup.ThemeName = "Office2007"
        '
        'RGSettings
        '
        Me.RGSettings.Name = "RGSettings"
        '
        'RGGraph
        '
        Me.RGGraph.Items.AddRange(New C1.Win.C1Ribbon.RibbonItem() {Me.RBSegmentationAnalysisGraphSegments, Me.RBSegmentationAnalysisGraphPareto})
        Me.RGGraph.Name = "RGGraph"
        '
        'RBSegmentationAnalysisGraphSegments
        '
        Me.RBSegmentationAnalysisGraphSegments.Checked = True
        Me.RBSegmentationAnalysisGraphSegments.Name = "RBSegmentationAnalysisGraphSegments"
        '
        'RBSegmentationAnalysisGraphPareto
        '
        Me.RBSegmentationAnalysisGraphPareto.Name = "RBSegmentationAnalysisGraphPareto"
        Me.RBSegmentationAnalysisGraphPareto.Visible = False
        '
        'RGConnectTo
        '
        Me.RGConnectTo.Name = "RGConnectTo"
        '
        'RGFilters
        '
        Me.RGFilters.Name = "RGFilters"
        '
        'CVSTatusBar
        '
        Me.CVSTatusBar.Items.AddRange(New C1.Win.C1Ribbon.RibbonItem() {Me.SBPanelStatus, Me.SBSeperator1, Me.SBPanelServer, Me.RibbonSeparator3, Me.SBPanelDatabase, Me.RibbonSeparator4, Me.SBPanelCube, Me.RibbonSeparator7, Me.SBProgressBar, Me.ButtonOK, Me.RibbonSeparator1, Me.ButtonCancel})
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 505)
        Me.CVSTatusBar.Name = "CVSTatusBar"
        Me.CVSTatusBar.Size = New System.Drawing.Size(862, 22)
        '
        'SBPanelStatus
        '
        Me.SBPanelStatus.Name = "SBPanelStatus"
        '
        'SBSeperator1
        '
        Me.SBSeperator1.Name = "SBSeperator1"
        '
        'SBPanelServer
        '
        Me.SBPanelServer.Name = "SBPanelServer"
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        '
        'SBPanelDatabase
        '
        Me.SBPanelDatabase.Name = "SBPanelDatabase"
        '
        'RibbonSeparator4
        '
        Me.RibbonSeparator4.Name = "RibbonSeparator4"
        '
        'SBPanelCube
        '
        Me.SBPanelCube.Name = "SBPanelCube"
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
        Me.ButtonOK.Name = "ButtonOK"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Name = "ButtonCancel"
        '
        'CommandDockLeft
        '
        Me.CommandDockLeft.Controls.Add(Me.TabLeft)
        Me.CommandDockLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.CommandDockLeft.Id = 1
        Me.CommandDockLeft.Location = New System.Drawing.Point(0, 160)
        Me.CommandDockLeft.Name = "CommandDockLeft"
        Me.CommandDockLeft.Size = New System.Drawing.Size(300, 345)
        '
        'TabLeft
        '
        Me.TabLeft.Alignment = C1.Win.C1Command.TabAlignEnum.MiddleLeft
        Me.TabLeft.AllowResize = False
        Me.TabLeft.BackColor = System.Drawing.Color.AliceBlue
        Me.TabLeft.Controls.Add(Me.SPCubeObjects)
        Me.TabLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.TabLeft.ForeColor = System.Drawing.Color.Black
        Me.TabLeft.Guid = "cb5fff7d-e10b-45b6-b9be-3cbdaf68b4b0"
        Me.TabLeft.Name = "TabLeft"
        Me.TabLeft.Pages.AddRange(New C1.Win.C1Command.C1DockingTabPage() {Me.SPCubeObjects})
        Me.TabLeft.Size = New System.Drawing.Size(294, 345)
        '
        'SPCubeObjects
        '
        Me.SPCubeObjects.Antialiasing = True
        Me.SPCubeObjects.Controls.Add(Me.TabCubeObjects)
        Me.SPCubeObjects.Guid = "cabe6a91-0eb1-4562-96f4-9acae4f8b961"
        Me.SPCubeObjects.Image = Global.Cydalio.ClearView.My.Resources.MyResources.LeftPanel
        Me.SPCubeObjects.Location = New System.Drawing.Point(1, 1)
        Me.SPCubeObjects.Name = "SPCubeObjects"
        Me.SPCubeObjects.Size = New System.Drawing.Size(292, 321)
        Me.SPCubeObjects.TabIndex = 0
        Me.SPCubeObjects.Text = "Simple Design"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.SelectedIndex = 0
        Me.TabCubeObjects.Size = New System.Drawing.Size(292, 321)
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.ThemeName = "Vista"
        '
        'PageDimensions
        '
        Me.PageDimensions.HeaderMenu = Nothing
        Me.PageDimensions.ImageIndex = 0
        Me.PageDimensions.Location = New System.Drawing.Point(4, 29)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Size = New System.Drawing.Size(284, 288)
        Me.PageDimensions.Text = "Dimensions"
        '
        'PageMeasures
        '
        Me.PageMeasures.HeaderMenu = Nothing
        Me.PageMeasures.ImageIndex = 0
        Me.PageMeasures.Location = New System.Drawing.Point(4, 29)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Size = New System.Drawing.Size(284, 288)
        Me.PageMeasures.Text = "Measures"
        '
        'PageSets
        '
        Me.PageSets.HeaderMenu = Nothing
        Me.PageSets.ImageIndex = 2
        Me.PageSets.Location = New System.Drawing.Point(4, 29)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Size = New System.Drawing.Size(284, 288)
        Me.PageSets.Text = "Sets"
        '
        'CommandDockBottom
        '
        Me.CommandDockBottom.Controls.Add(Me.TabBottom)
        Me.CommandDockBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommandDockBottom.Id = 2
        Me.CommandDockBottom.Location = New System.Drawing.Point(0, 420)
        Me.CommandDockBottom.Name = "CommandDockBottom"
        Me.CommandDockBottom.Size = New System.Drawing.Size(862, 85)
        '
        'TabBottom
        '
        Me.TabBottom.Alignment = C1.Win.C1Command.TabAlignEnum.BottomCenter
        Me.TabBottom.AllowResize = False
        Me.TabBottom.Controls.Add(Me.TPData)
        Me.TabBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabBottom.Guid = "4ea7d398-a27e-42ae-b5b0-10b51e1cda07"
        Me.TabBottom.Name = "TabBottom"
        Me.TabBottom.Pages.AddRange(New C1.Win.C1Command.C1DockingTabPage() {Me.TPData})
        Me.TabBottom.Size = New System.Drawing.Size(862, 85)
        '
        'TPData
        '
        Me.TPData.Antialiasing = True
        Me.TPData.Controls.Add(Me.SPVData)
        Me.TPData.Guid = "debc1515-8f5d-4912-905b-09d8e385e3a7"
        Me.TPData.Image = Global.Cydalio.ClearView.My.Resources.MyResources.RowData
        Me.TPData.Location = New System.Drawing.Point(1, 1)
        Me.TPData.Name = "TPData"
        Me.TPData.Size = New System.Drawing.Size(860, 61)
        Me.TPData.TabIndex = 0
        Me.TPData.Text = "Data"
        '
        'SPVData
        '
        Me.SPVData.AutoScroll = True
        Me.SPVData.CanDrag = False
        Me.SPVData.CanMove = False
        Me.SPVData.CanRunFilter = False
        Me.SPVData.CanSort = False
        Me.SPVData.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SPVData.Controls.Add(Me.SPRowData)
        Me.SPVData.Controls.Add(Me.SPMeasureData)
        Me.SPVData.Controls.Add(Me.SPFilterData)
        Me.SPVData.CustomizableControls = False
        Me.SPVData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVData.Icon = Nothing
        Me.SPVData.Location = New System.Drawing.Point(0, 0)
        Me.SPVData.LookAndFeelType = Cydalio.Win.Controls.CPLookAndFeel.WindowsXP
        Me.SPVData.Name = "SPVData"
        Me.SPVData.Size = New System.Drawing.Size(860, 61)
        Me.SPVData.TabIndex = 2
        Me.SPVData.Text = "SmartPanelViewer1"
        '
        'SPRowData
        '
        Me.SPRowData.BlinkCount = CType(2, Short)
        Me.SPRowData.BorderColor = System.Drawing.Color.Black
        Me.SPRowData.BorderStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.SPRowData.BorderWidth = 2
        Me.SPRowData.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SPRowData.CornerRadius = 6
        Me.SPRowData.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SPRowData.Dock = System.Windows.Forms.DockStyle.Left
        Me.SPRowData.EdgeStyle = CType((Cydalio.Win.Controls.EdgeStyleHandleEnum.TopLeft Or Cydalio.Win.Controls.EdgeStyleHandleEnum.TopRight Or Cydalio.Win.Controls.EdgeStyleHandleEnum.BottomLeft), Cydalio.Win.Controls.EdgeStyleHandleEnum)
        Me.SPRowData.FillColorA = System.Drawing.Color.SkyBlue
        Me.SPRowData.FillColorB = System.Drawing.Color.PowderBlue
        Me.SPRowData.FillDirection = Cydalio.Win.Controls.GradientFillDirection.LeftRight
        Me.SPRowData.GripDisplayStyle = Cydalio.Win.Controls.GripDisplayStyles.Dockers
        Me.SPRowData.GripFillColor = System.Drawing.Color.MidnightBlue
        Me.SPRowData.GripFillType = Cydalio.Win.Controls.GripFillTypes.GradientLeft
        Me.SPRowData.HeaderSet = Me.HeaderRow
        Me.SPRowData.HeaderStyle = Cydalio.Win.Controls.CPColorStyle.WindowsXP
        Me.SPRowData.Location = New System.Drawing.Point(0, 0)
        Me.SPRowData.LookAndFeelSchema = Cydalio.Win.Controls.CPLookAndFeel.WindowsXP
        Me.SPRowData.MarginHeader = True
        Me.SPRowData.MaximumGripBoundary = CType(5, Byte)
        Me.SPRowData.MinimumGripBoundary = CType(3, Byte)
        Me.SPRowData.Name = "SPRowData"
        Me.SPRowData.PaintHeader = True
        Me.SPRowData.PinCursor = Nothing
        Me.SPRowData.ResizableAxis = Cydalio.Win.Controls.ResizeAxisStyle.X
        Me.SPRowData.Size = New System.Drawing.Size(500, 61)
        Me.SPRowData.TabIndex = 2
        Me.SPRowData.User = Nothing
        Me.SPRowData.VisibleGripPercent = CType(30, Short)
        '
        'HeaderRow
        '
        Me.HeaderRow.AntiAlias = True
        Me.HeaderRow.BorderColor = System.Drawing.Color.DimGray
        Me.HeaderRow.ButtonListViewStyle = Cydalio.Win.Controls.VisualStyle.Default
        Me.HeaderRow.ButtonMenuPicture = Nothing
        Me.HeaderRow.CheckBoxAlignment = System.Drawing.StringAlignment.Near
        Me.HeaderRow.ColorStyle = Cydalio.Win.Controls.CPColorStyle.WindowsXP
        Me.HeaderRow.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderRow.DockMode = Cydalio.Win.Controls.CP23HeaderDockMode.UserControl
        Me.HeaderRow.DrawingEffects = System.Drawing.Drawing2D.LineJoin.Miter
        Me.HeaderRow.ForeC11ry = Nothing
        Me.HeaderRow.HandleQuatro1 = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderRow.HeaderMenu = Nothing
        Me.HeaderRow.ImageList = Nothing
        Me.HeaderRow.Lego = True
        Me.HeaderRow.Location = New System.Drawing.Point(0, 0)
        Me.HeaderRow.Name = "HeaderRow"
        Me.HeaderRow.Pallette = Nothing
        Me.HeaderRow.PartitionStyle = Cydalio.Win.Controls.PartitionStyle.[Default]
        Me.HeaderRow.Size = New System.Drawing.Size(500, 25)
        Me.HeaderRow.TabIndex = 1
        Me.HeaderRow.Text = "CPHeader1"
        Me.HeaderRow.WebBanner = False
        '
        'SPMeasureData
        '
        Me.SPMeasureData.BlinkCount = CType(2, Short)
        Me.SPMeasureData.BorderColor = System.Drawing.Color.Black
        Me.SPMeasureData.BorderStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.SPMeasureData.BorderWidth = 2
        Me.SPMeasureData.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SPMeasureData.CornerRadius = 6
        Me.SPMeasureData.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SPMeasureData.Dock = System.Windows.Forms.DockStyle.Left
        Me.SPMeasureData.EdgeStyle = CType((Cydalio.Win.Controls.EdgeStyleHandleEnum.TopLeft Or Cydalio.Win.Controls.EdgeStyleHandleEnum.TopRight Or Cydalio.Win.Controls.EdgeStyleHandleEnum.BottomLeft), Cydalio.Win.Controls.EdgeStyleHandleEnum)
        Me.SPMeasureData.FillColorA = System.Drawing.Color.SkyBlue
        Me.SPMeasureData.FillColorB = System.Drawing.Color.PowderBlue
        Me.SPMeasureData.FillDirection = Cydalio.Win.Controls.GradientFillDirection.LeftRight
        Me.SPMeasureData.GripDisplayStyle = Cydalio.Win.Controls.GripDisplayStyles.Dockers
        Me.SPMeasureData.GripFillColor = System.Drawing.Color.MidnightBlue
        Me.SPMeasureData.GripFillType = Cydalio.Win.Controls.GripFillTypes.GradientLeft
        Me.SPMeasureData.HeaderSet = Me.CPHeaderMeasure
        Me.SPMeasureData.HeaderStyle = Cydalio.Win.Controls.CPColorStyle.WindowsXP
        Me.SPMeasureData.Location = New System.Drawing.Point(500, 0)
        Me.SPMeasureData.LookAndFeelSchema = Cydalio.Win.Controls.CPLookAndFeel.WindowsXP
        Me.SPMeasureData.MarginHeader = True
        Me.SPMeasureData.MaximumGripBoundary = CType(5, Byte)
        Me.SPMeasureData.MinimumGripBoundary = CType(3, Byte)
        Me.SPMeasureData.Name = "SPMeasureData"
        Me.SPMeasureData.PaintHeader = True
        Me.SPMeasureData.PinCursor = Nothing
        Me.SPMeasureData.ResizableAxis = Cydalio.Win.Controls.ResizeAxisStyle.X
        Me.SPMeasureData.Size = New System.Drawing.Size(360, 61)
        Me.SPMeasureData.TabIndex = 3
        Me.SPMeasureData.User = Nothing
        Me.SPMeasureData.VisibleGripPercent = CType(30, Short)
        '
        'CPHeaderMeasure
        '
        Me.CPHeaderMeasure.AntiAlias = True
        Me.CPHeaderMeasure.BorderColor = System.Drawing.Color.DimGray
        Me.CPHeaderMeasure.ButtonListViewStyle = Cydalio.Win.Controls.VisualStyle.Default
        Me.CPHeaderMeasure.ButtonMenuPicture = Nothing
        Me.CPHeaderMeasure.CheckBoxAlignment = System.Drawing.StringAlignment.Near
        Me.CPHeaderMeasure.ColorStyle = Cydalio.Win.Controls.CPColorStyle.WindowsXP
        Me.CPHeaderMeasure.Dock = System.Windows.Forms.DockStyle.Top
        Me.CPHeaderMeasure.DockMode = Cydalio.Win.Controls.CP23HeaderDockMode.UserControl
        Me.CPHeaderMeasure.DrawingEffects = System.Drawing.Drawing2D.LineJoin.Miter
        Me.CPHeaderMeasure.ForeC11ry = Nothing
        Me.CPHeaderMeasure.HandleQuatro1 = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CPHeaderMeasure.HeaderMenu = Nothing
        Me.CPHeaderMeasure.ImageList = Nothing
        Me.CPHeaderMeasure.Lego = True
        Me.CPHeaderMeasure.Location = New System.Drawing.Point(0, 0)
        Me.CPHeaderMeasure.Name = "CPHeaderMeasure"
        Me.CPHeaderMeasure.Pallette = Nothing
        Me.CPHeaderMeasure.PartitionStyle = Cydalio.Win.Controls.PartitionStyle.[Default]
        Me.CPHeaderMeasure.Size = New System.Drawing.Size(360, 25)
        Me.CPHeaderMeasure.TabIndex = 1
        Me.CPHeaderMeasure.Text = "CPHeaderMeasure"
        Me.CPHeaderMeasure.WebBanner = False
        '
        'SPFilterData
        '
        Me.SPFilterData.BlinkCount = CType(2, Short)
        Me.SPFilterData.BorderColor = System.Drawing.Color.Black
        Me.SPFilterData.BorderStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.SPFilterData.BorderWidth = 2
        Me.SPFilterData.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SPFilterData.CornerRadius = 6
        Me.SPFilterData.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SPFilterData.Dock = System.Windows.Forms.DockStyle.Left
        Me.SPFilterData.EdgeStyle = CType((Cydalio.Win.Controls.EdgeStyleHandleEnum.TopLeft Or Cydalio.Win.Controls.EdgeStyleHandleEnum.TopRight Or Cydalio.Win.Controls.EdgeStyleHandleEnum.BottomLeft), Cydalio.Win.Controls.EdgeStyleHandleEnum)
        Me.SPFilterData.FillColorA = System.Drawing.Color.SkyBlue
        Me.SPFilterData.FillColorB = System.Drawing.Color.PowderBlue
        Me.SPFilterData.FillDirection = Cydalio.Win.Controls.GradientFillDirection.LeftRight
        Me.SPFilterData.GripDisplayStyle = Cydalio.Win.Controls.GripDisplayStyles.Dockers
        Me.SPFilterData.GripFillColor = System.Drawing.Color.MidnightBlue
        Me.SPFilterData.GripFillType = Cydalio.Win.Controls.GripFillTypes.GradientLeft
        Me.SPFilterData.HeaderSet = Me.CPHeaderFilter
        Me.SPFilterData.HeaderStyle = Cydalio.Win.Controls.CPColorStyle.WindowsXP
        Me.SPFilterData.Location = New System.Drawing.Point(860, 0)
        Me.SPFilterData.LookAndFeelSchema = Cydalio.Win.Controls.CPLookAndFeel.WindowsXP
        Me.SPFilterData.MarginHeader = True
        Me.SPFilterData.MaximumGripBoundary = CType(5, Byte)
        Me.SPFilterData.MinimumGripBoundary = CType(3, Byte)
        Me.SPFilterData.Name = "SPFilterData"
        Me.SPFilterData.PaintHeader = True
        Me.SPFilterData.PinCursor = Nothing
        Me.SPFilterData.ResizableAxis = Cydalio.Win.Controls.ResizeAxisStyle.X
        Me.SPFilterData.Size = New System.Drawing.Size(500, 61)
        Me.SPFilterData.TabIndex = 0
        Me.SPFilterData.User = Nothing
        Me.SPFilterData.VisibleGripPercent = CType(30, Short)
        '
        'CPHeaderFilter
        '
        Me.CPHeaderFilter.AntiAlias = True
        Me.CPHeaderFilter.BorderColor = System.Drawing.Color.DimGray
        Me.CPHeaderFilter.ButtonListViewStyle = Cydalio.Win.Controls.VisualStyle.Default
        Me.CPHeaderFilter.ButtonMenuPicture = Nothing
        Me.CPHeaderFilter.CheckBoxAlignment = System.Drawing.StringAlignment.Near
        Me.CPHeaderFilter.ColorStyle = Cydalio.Win.Controls.CPColorStyle.WindowsXP
        Me.CPHeaderFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.CPHeaderFilter.DockMode = Cydalio.Win.Controls.CP23HeaderDockMode.UserControl
        Me.CPHeaderFilter.DrawingEffects = System.Drawing.Drawing2D.LineJoin.Miter
        Me.CPHeaderFilter.ForeC11ry = Nothing
        Me.CPHeaderFilter.HandleQuatro1 = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CPHeaderFilter.HeaderMenu = Nothing
        Me.CPHeaderFilter.ImageList = Nothing
        Me.CPHeaderFilter.Lego = True
        Me.CPHeaderFilter.Location = New System.Drawing.Point(0, 0)
        Me.CPHeaderFilter.Name = "CPHeaderFilter"
        Me.CPHeaderFilter.Pallette = Nothing
        Me.CPHeaderFilter.PartitionStyle = Cydalio.Win.Controls.PartitionStyle.[Default]
        Me.CPHeaderFilter.Size = New System.Drawing.Size(500, 25)
        Me.CPHeaderFilter.TabIndex = 1
        Me.CPHeaderFilter.Text = "CPHeaderFilter"
        Me.CPHeaderFilter.WebBanner = False
        '
        'TabMain
        '
        Me.TabMain.AllowResize = False
        Me.TabMain.Controls.Add(Me.C1DockingTabPage1)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Guid = "12505ec3-eb70-42b6-9158-a6b5ec4b3d42"
        Me.TabMain.Name = "TabMain"
        Me.TabMain.Pages.AddRange(New C1.Win.C1Command.C1DockingTabPage() {Me.C1DockingTabPage1})
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Antialiasing = True
        Me.C1DockingTabPage1.Controls.Add(Me.SPTable)
        Me.C1DockingTabPage1.Guid = "4ab6f515-f04c-46bd-b6f2-fbbbbd1afeb7"
        Me.C1DockingTabPage1.Image = Global.Cydalio.ClearView.My.Resources.MyResources.BIAnalysisSegmentTable
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(0, 0)
        Me.C1DockingTabPage1.TabIndex = 1
        Me.C1DockingTabPage1.Text = "Sets"
        '
        'SPTable
        '
        Me.SPTable.BlinkCount = CType(2, Short)
        Me.SPTable.BorderColor = System.Drawing.Color.Black
        Me.SPTable.BorderStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.SPTable.BorderWidth = 2
        Me.SPTable.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SPTable.CornerRadius = 6
        Me.SPTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SPTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPTable.EdgeStyle = CType((Cydalio.Win.Controls.EdgeStyleHandleEnum.TopLeft Or Cydalio.Win.Controls.EdgeStyleHandleEnum.TopRight Or Cydalio.Win.Controls.EdgeStyleHandleEnum.BottomLeft), Cydalio.Win.Controls.EdgeStyleHandleEnum)
        Me.SPTable.FillColorA = System.Drawing.Color.SkyBlue
        Me.SPTable.FillColorB = System.Drawing.Color.PowderBlue
        Me.SPTable.FillDirection = Cydalio.Win.Controls.GradientFillDirection.LeftRight
        Me.SPTable.GripDisplayStyle = Cydalio.Win.Controls.GripDisplayStyles.Dockers
        Me.SPTable.GripFillColor = System.Drawing.Color.MidnightBlue
        Me.SPTable.GripFillType = Cydalio.Win.Controls.GripFillTypes.GradientLeft
        Me.SPTable.HeaderSet = Me.HeaderSegAnalysis
        Me.SPTable.HeaderStyle = Cydalio.Win.Controls.CPColorStyle.WindowsXP
        Me.SPTable.Location = New System.Drawing.Point(0, 0)
        Me.SPTable.LookAndFeelSchema = Cydalio.Win.Controls.CPLookAndFeel.WindowsXP
        Me.SPTable.MarginHeader = True
        Me.SPTable.MaximumGripBoundary = CType(5, Byte)
        Me.SPTable.MinimumGripBoundary = CType(3, Byte)
        Me.SPTable.Name = "SPTable"
        Me.SPTable.PaintHeader = True
        Me.SPTable.PinCursor = Nothing
        Me.SPTable.ResizableAxis = Cydalio.Win.Controls.ResizeAxisStyle.X
        Me.SPTable.Size = New System.Drawing.Size(0, 0)
        Me.SPTable.TabIndex = 0
        Me.SPTable.User = Nothing
        Me.SPTable.VisibleGripPercent = CType(30, Short)
        '
        'HeaderSegAnalysis
        '
        Me.HeaderSegAnalysis.AntiAlias = True
        Me.HeaderSegAnalysis.BorderColor = System.Drawing.Color.DimGray
        Me.HeaderSegAnalysis.ButtonListViewStyle = Cydalio.Win.Controls.VisualStyle.Default
        Me.HeaderSegAnalysis.ButtonMenuPicture = Nothing
        Me.HeaderSegAnalysis.CheckBoxAlignment = System.Drawing.StringAlignment.Near
        Me.HeaderSegAnalysis.ColorStyle = Cydalio.Win.Controls.CPColorStyle.WindowsXP
        Me.HeaderSegAnalysis.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderSegAnalysis.DockMode = Cydalio.Win.Controls.CP23HeaderDockMode.UserControl
        Me.HeaderSegAnalysis.DrawingEffects = System.Drawing.Drawing2D.LineJoin.Miter
        Me.HeaderSegAnalysis.ForeC11ry = Nothing
        Me.HeaderSegAnalysis.HandleQuatro1 = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderSegAnalysis.HeaderMenu = Nothing
        Me.HeaderSegAnalysis.ImageList = Nothing
        Me.HeaderSegAnalysis.Lego = True
        Me.HeaderSegAnalysis.Location = New System.Drawing.Point(0, 0)
        Me.HeaderSegAnalysis.Name = "HeaderSegAnalysis"
        Me.HeaderSegAnalysis.Pallette = Nothing
        Me.HeaderSegAnalysis.PartitionStyle = Cydalio.Win.Controls.PartitionStyle.[Default]
        Me.HeaderSegAnalysis.Size = New System.Drawing.Size(0, 25)
        Me.HeaderSegAnalysis.TabIndex = 1
        Me.HeaderSegAnalysis.Text = "Sets"
        Me.HeaderSegAnalysis.WebBanner = False
        '
        'CommandDockRight
        '
        Me.CommandDockRight.Controls.Add(Me.DockingTabRight)
        Me.CommandDockRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.CommandDockRight.Id = 3
        Me.CommandDockRight.Location = New System.Drawing.Point(602, 160)
        Me.CommandDockRight.Name = "CommandDockRight"
        Me.CommandDockRight.Size = New System.Drawing.Size(260, 345)
        '
        'DockingTabRight
        '
        Me.DockingTabRight.AllowClose = False
        Me.DockingTabRight.AllowResize = False
        Me.DockingTabRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockingTabRight.Guid = "d7510d11-8ab8-4f37-960c-1f4ca1b18fed"
        Me.DockingTabRight.Name = "DockingTabRight"
        Me.DockingTabRight.Size = New System.Drawing.Size(260, 345)
        '
        'SegmentationWindow
        '
        Me.ClientSize = New System.Drawing.Size(862, 527)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.CommandDockBottom)
        Me.Controls.Add(Me.CommandDockLeft)
        Me.Controls.Add(Me.CommandDockRight)
        Me.Controls.Add(Me.CVSTatusBar)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Name = "SegmentationWindow"
        Me.Tag = Global.Translations.Common.Segment
        Me.Text = "SegmentationWindow"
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
        Me.SPVData.ResumeLayout(False)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockRight.ResumeLayout(False)
        CType(Me.DockingTabRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockingTabRight.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
