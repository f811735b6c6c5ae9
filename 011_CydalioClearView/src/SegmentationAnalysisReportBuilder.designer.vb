' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Partial Class SegmentationAnalysisReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, IDesignOlapReport, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema, Cydalio.Common.IImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SegmentationAnalysisReportBuilder))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar
        Me.MenuHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab
        Me.RGGeneral = New C1.Win.C1Ribbon.RibbonGroup
        Me.MenuSave = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.MenuExecute = New C1.Win.C1Ribbon.RibbonButton
        Me.RGMeasureGroup = New C1.Win.C1Ribbon.RibbonGroup
        Me.RCBMeasureGroup = New C1.Win.C1Ribbon.RibbonComboBox
        Me.RGClear = New C1.Win.C1Ribbon.RibbonGroup
        Me.MenuClear = New C1.Win.C1Ribbon.RibbonMenu
        Me.MenuClearAll = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.MenuClearRowData = New C1.Win.C1Ribbon.RibbonButton
        Me.MenuClearMeasureData = New C1.Win.C1Ribbon.RibbonButton
        Me.MenuClearFilterData = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.MenuClearRowFunctions = New C1.Win.C1Ribbon.RibbonButton
        Me.MenuClearColumnFunctions = New C1.Win.C1Ribbon.RibbonButton
        Me.RGSettings = New C1.Win.C1Ribbon.RibbonGroup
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
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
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
        Me.RibbonApplicationMenu1.VisibleInOffice2010Style = True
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
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        Me.RibbonQat1.Visible = False
        '
        'RTHome
        '
        Me.RTHome.Groups.Add(Me.RGGeneral)
        Me.RTHome.Groups.Add(Me.RGMeasureGroup)
        Me.RTHome.Groups.Add(Me.RGClear)
        Me.RTHome.Groups.Add(Me.RGSettings)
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
        Me.MenuSave.CanBeAddedToQat = False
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
        Me.MenuExecute.CanBeAddedToQat = False
        Me.MenuExecute.LargeImage = CType(resources.GetObject("MenuExecute.LargeImage"), System.Drawing.Image)
        Me.MenuExecute.Name = "MenuExecute"
        Me.MenuExecute.Text = "Execute"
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
        'RGClear
        '
        Me.RGClear.Items.Add(Me.MenuClear)
        Me.RGClear.Name = "RGClear"
        Me.RGClear.Text = "Clear"
        '
        'MenuClear
        '
        Me.MenuClear.CanBeAddedToQat = False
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
        'RibbonSeparator6
        '
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        '
        'MenuClearRowFunctions
        '
        Me.MenuClearRowFunctions.Name = "MenuClearRowFunctions"
        Me.MenuClearRowFunctions.Text = "Row Functions area"
        '
        'MenuClearColumnFunctions
        '
        Me.MenuClearColumnFunctions.Name = "MenuClearColumnFunctions"
        Me.MenuClearColumnFunctions.Text = "Column Functions area"
        '
        'RGSettings
        '
        Me.RGSettings.Name = "RGSettings"
        Me.RGSettings.Text = "Settings"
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
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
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
        Me.ButtonOK.CanBeAddedToQat = False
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
        Me.CommandDockLeft.DockingStyle = C1.Win.C1Command.DockingStyle.VS2010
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
        Me.TabLeft.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabLeft.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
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
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.ContentPaddingBottom = 0
        Me.TabCubeObjects.ContentPaddingLeft = 0
        Me.TabCubeObjects.ContentPaddingRight = 0
        Me.TabCubeObjects.ContentPaddingTop = 0
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawBorder = False
        Me.TabCubeObjects.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabCubeObjects.FlatMode = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabCubeObjects.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        Me.TabCubeObjects.HotTrackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabCubeObjects.HotTracking = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 20)
        Me.TabCubeObjects.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.OwnerDraw = False
        Me.TabCubeObjects.RoundedCorners = True
        Me.TabCubeObjects.SelectedIndex = 0
        Me.TabCubeObjects.SelectedTab = Me.PageDimensions
        Me.TabCubeObjects.ShowBorder = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 498)
        Me.TabCubeObjects.Style = Cydalio.Win.Controls.SuperHeaderTypeEnum.Navigation
        Me.TabCubeObjects.TabAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCubeObjects.TabBorderColor = System.Drawing.SystemColors.HighlightText
        Me.TabCubeObjects.TabForeColor = System.Drawing.SystemColors.WindowText
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.Outlook
        Me.TabCubeObjects.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabCubeObjects.TextColorSelected = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageDimensions.BorderColor = System.Drawing.Color.Transparent
        Me.PageDimensions.BottomColor = System.Drawing.Color.Transparent
        Me.PageDimensions.DisabledImage = Nothing
        Me.PageDimensions.HeaderBounds = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.LargeImage = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 427)
        Me.PageDimensions.SmallImage = Nothing
        Me.PageDimensions.TabIndex = 0
        Me.PageDimensions.Text = "Dimensions"
        Me.PageDimensions.ToolTipText = ""
        '
        'PageMeasures
        '
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageMeasures.BorderColor = System.Drawing.Color.Transparent
        Me.PageMeasures.BottomColor = System.Drawing.Color.Transparent
        Me.PageMeasures.DisabledImage = Nothing
        Me.PageMeasures.HeaderBounds = New System.Drawing.Rectangle(1, 451, 195, 23)
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.LargeImage = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 427)
        Me.PageMeasures.SmallImage = Nothing
        Me.PageMeasures.TabIndex = 1
        Me.PageMeasures.Text = "Measures"
        Me.PageMeasures.ToolTipText = ""
        '
        'PageSets
        '
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageSets.BorderColor = System.Drawing.Color.Transparent
        Me.PageSets.BottomColor = System.Drawing.Color.Transparent
        Me.PageSets.DisabledImage = Nothing
        Me.PageSets.HeaderBounds = New System.Drawing.Rectangle(1, 474, 195, 23)
        Me.PageSets.Image = Nothing
        Me.PageSets.LargeImage = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 427)
        Me.PageSets.SmallImage = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Text = "Sets"
        Me.PageSets.ToolTipText = ""
        '
        'CommandDockBottom
        '
        Me.CommandDockBottom.AllowFloat = False
        Me.CommandDockBottom.Controls.Add(Me.TabBottom)
        Me.CommandDockBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommandDockBottom.DockingStyle = C1.Win.C1Command.DockingStyle.VS2010
        Me.CommandDockBottom.Id = 3
        Me.CommandDockBottom.Location = New System.Drawing.Point(200, 471)
        Me.CommandDockBottom.Name = "CommandDockBottom"
        Me.CommandDockBottom.Size = New System.Drawing.Size(592, 200)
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
        Me.TabBottom.Size = New System.Drawing.Size(592, 200)
        Me.TabBottom.TabIndex = 0
        Me.TabBottom.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabBottom.TabsSpacing = 5
        Me.TabBottom.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabBottom.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'TPData
        '
        Me.TPData.Controls.Add(Me.SPVData)
        Me.TPData.Location = New System.Drawing.Point(0, 3)
        Me.TPData.Name = "TPData"
        Me.TPData.Size = New System.Drawing.Size(592, 196)
        Me.TPData.TabIndex = 0
        Me.TPData.Text = "Data"
        '
        'SPVData
        '
        Me.SPVData.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPVData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPVData.ContentPaddingBottom = 0
        Me.SPVData.ContentPaddingLeft = 0
        Me.SPVData.ContentPaddingRight = 0
        Me.SPVData.ContentPaddingTop = 0
        Me.SPVData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVData.Draggable = False
        Me.SPVData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPVData.Guid = "_3AF3475-683B-403F-8BE3-F7A717C82D8"
        Me.SPVData.Indent = 0
        Me.SPVData.Location = New System.Drawing.Point(0, 0)
        Me.SPVData.Name = "SPVData"
        Me.SPVData.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVData.Percentage = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPVData.ShowBorder = False
        Me.SPVData.Size = New System.Drawing.Size(592, 196)
        Me.SPVData.SelectedPanel = Nothing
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
        Me.SPRowData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPRowData.ContentPaddingBottom = 0
        Me.SPRowData.ContentPaddingLeft = 0
        Me.SPRowData.ContentPaddingRight = 0
        Me.SPRowData.ContentPaddingTop = 0
        Me.SPRowData.Headers.Add(Me.HeaderRowData)
        Me.SPRowData.Draggable = False
        Me.SPRowData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPRowData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPRowData.Maximized = False
        Me.SPRowData.Indent = 0
        Me.SPRowData.Location = New System.Drawing.Point(0, 0)
        Me.SPRowData.Name = "SPRowData"
        Me.SPRowData.PanelCaption = ""
        Me.SPRowData.PanelGuid = "_93301B3-DFA7-4946-B801-73495F36DF8"
        Me.SPRowData.Percentage = New Decimal(New Integer() {3339, 0, 0, 131072})
        Me.SPRowData.Resizable = True
        Me.SPRowData.ShowBorder = False
        Me.SPRowData.Size = New System.Drawing.Size(195, 196)
        Me.SPRowData.SmartPanelViewer = Me.SPVData
        Me.SPRowData.TabIndex = 0
        '
        'HeaderRowData
        '
        Me.HeaderRowData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderRowData.BorderColor = System.Drawing.Color.Transparent
        Me.HeaderRowData.Bounds = New System.Drawing.Rectangle(0, 0, 195, 21)
        Me.HeaderRowData.Caption = ""
        Me.HeaderRowData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderRowData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderRowData.Image = Nothing
        Me.HeaderRowData.ImageList = Nothing
        Me.HeaderRowData.LineVisible = True
        Me.HeaderRowData.Padding = 3
        Me.HeaderRowData.ShowCloseButton = False
        Me.HeaderRowData.ShowImage = False
        Me.HeaderRowData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Panel
        Me.HeaderRowData.SuperToolTip = Nothing
        Me.HeaderRowData.Text = "Row Data"
        Me.HeaderRowData.ToolTipText = ""
        '
        'SPMeasureData
        '
        Me.SPMeasureData.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPMeasureData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPMeasureData.ContentPaddingBottom = 0
        Me.SPMeasureData.ContentPaddingLeft = 0
        Me.SPMeasureData.ContentPaddingRight = 0
        Me.SPMeasureData.ContentPaddingTop = 0
        Me.SPMeasureData.Headers.Add(Me.HeaderMeasureData)
        Me.SPMeasureData.Draggable = False
        Me.SPMeasureData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPMeasureData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPMeasureData.Maximized = False
        Me.SPMeasureData.Indent = 0
        Me.SPMeasureData.Location = New System.Drawing.Point(199, 0)
        Me.SPMeasureData.Name = "SPMeasureData"
        Me.SPMeasureData.PanelCaption = ""
        Me.SPMeasureData.PanelGuid = "_B8D43B8-1AF3-4B3C-A2ED-0C4E376D7F2"
        Me.SPMeasureData.Percentage = New Decimal(New Integer() {3339, 0, 0, 131072})
        Me.SPMeasureData.Resizable = True
        Me.SPMeasureData.ShowBorder = False
        Me.SPMeasureData.Size = New System.Drawing.Size(195, 196)
        Me.SPMeasureData.SmartPanelViewer = Me.SPVData
        Me.SPMeasureData.TabIndex = 2
        '
        'HeaderMeasureData
        '
        Me.HeaderMeasureData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderMeasureData.BorderColor = System.Drawing.Color.Transparent
        Me.HeaderMeasureData.Bounds = New System.Drawing.Rectangle(0, 0, 195, 21)
        Me.HeaderMeasureData.Caption = ""
        Me.HeaderMeasureData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderMeasureData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderMeasureData.Image = Nothing
        Me.HeaderMeasureData.ImageList = Nothing
        Me.HeaderMeasureData.LineVisible = True
        Me.HeaderMeasureData.Padding = 3
        Me.HeaderMeasureData.ShowCloseButton = False
        Me.HeaderMeasureData.ShowImage = False
        Me.HeaderMeasureData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Panel
        Me.HeaderMeasureData.SuperToolTip = Nothing
        Me.HeaderMeasureData.Text = "Measure Data"
        Me.HeaderMeasureData.ToolTipText = ""
        '
        'SPFilterData
        '
        Me.SPFilterData.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPFilterData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPFilterData.ContentPaddingBottom = 0
        Me.SPFilterData.ContentPaddingLeft = 0
        Me.SPFilterData.ContentPaddingRight = 0
        Me.SPFilterData.ContentPaddingTop = 0
        Me.SPFilterData.Headers.Add(Me.HeaderFilterData)
        Me.SPFilterData.Draggable = False
        Me.SPFilterData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPFilterData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPFilterData.Maximized = False
        Me.SPFilterData.Indent = 0
        Me.SPFilterData.Location = New System.Drawing.Point(398, 0)
        Me.SPFilterData.Name = "SPFilterData"
        Me.SPFilterData.PanelCaption = ""
        Me.SPFilterData.PanelGuid = "_D6ADC5B-3A1B-43FB-BD88-47ECA9A0E6B"
        Me.SPFilterData.Percentage = New Decimal(New Integer() {3322, 0, 0, 131072})
        Me.SPFilterData.Resizable = True
        Me.SPFilterData.ShowBorder = False
        Me.SPFilterData.Size = New System.Drawing.Size(194, 196)
        Me.SPFilterData.SmartPanelViewer = Me.SPVData
        Me.SPFilterData.TabIndex = 4
        '
        'HeaderFilterData
        '
        Me.HeaderFilterData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderFilterData.BorderColor = System.Drawing.Color.Transparent
        Me.HeaderFilterData.Bounds = New System.Drawing.Rectangle(0, 0, 194, 21)
        Me.HeaderFilterData.Caption = ""
        Me.HeaderFilterData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderFilterData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderFilterData.Image = Nothing
        Me.HeaderFilterData.ImageList = Nothing
        Me.HeaderFilterData.LineVisible = True
        Me.HeaderFilterData.Padding = 3
        Me.HeaderFilterData.ShowCloseButton = False
        Me.HeaderFilterData.ShowImage = False
        Me.HeaderFilterData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Panel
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
        Me.TabMain.Size = New System.Drawing.Size(592, 319)
        Me.TabMain.TabIndex = 8
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.SPTable)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(590, 317)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Page1"
        '
        'SPTable
        '
        Me.SPTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPTable.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPTable.ContentPaddingBottom = 0
        Me.SPTable.ContentPaddingLeft = 0
        Me.SPTable.ContentPaddingRight = 0
        Me.SPTable.ContentPaddingTop = 0
        Me.SPTable.Headers.Add(Me.HeaderTable)
        Me.SPTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPTable.Draggable = False
        Me.SPTable.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPTable.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPTable.Maximized = True
        Me.SPTable.Indent = 0
        Me.SPTable.Location = New System.Drawing.Point(0, 0)
        Me.SPTable.Name = "SPTable"
        Me.SPTable.PanelCaption = ""
        Me.SPTable.PanelGuid = "_DD929FF-5DF7-4898-B92E-332686661A4"
        Me.SPTable.Percentage = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPTable.Resizable = True
        Me.SPTable.ShowBorder = False
        Me.SPTable.Size = New System.Drawing.Size(590, 317)
        Me.SPTable.SmartPanelViewer = Nothing
        Me.SPTable.TabIndex = 1
        '
        'HeaderTable
        '
        Me.HeaderTable.BackColor = System.Drawing.Color.White
        Me.HeaderTable.BorderColor = System.Drawing.Color.Transparent
        Me.HeaderTable.Bounds = New System.Drawing.Rectangle(0, 0, 590, 21)
        Me.HeaderTable.Caption = ""
        Me.HeaderTable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HeaderTable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderTable.Image = Nothing
        Me.HeaderTable.ImageList = Nothing
        Me.HeaderTable.LineVisible = True
        Me.HeaderTable.Padding = 3
        Me.HeaderTable.ShowCloseButton = False
        Me.HeaderTable.ShowImage = False
        Me.HeaderTable.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Title
        Me.HeaderTable.SuperToolTip = Nothing
        Me.HeaderTable.Text = "Segmentation Analysis"
        Me.HeaderTable.ToolTipText = ""
        '
        'SegmentationAnalysisReportBuilder
        '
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
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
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

End Class
