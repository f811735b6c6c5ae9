' Left out (README): an older MDX editor (PowerMDXEditor is the built one): nothing that builds creates it.
Imports C1.C1Excel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls.FlexGrid
Imports C1.Win.C1Report
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.CSharp
Imports C1.C1Report
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.DBServer

Partial Public Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OlapReportEditor))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.MenuHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RibbonTab1 = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGeneral = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.MenuSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuExecute = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGMeasureGroup = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCBMeasureGroup = New C1.Win.C1Ribbon.RibbonComboBox()
        Me.RGFont = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTFont = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RCBFontNames = New C1.Win.C1Ribbon.RibbonFontComboBox()
        Me.RCBFontSize = New C1.Win.C1Ribbon.RibbonComboBox()
        Me.RTFontType = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RTGFontType = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RBBold = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBItalic = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBUnderline = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.CVStatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelServer = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelCube = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator()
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
        Me.SPFunctions = New C1.Win.C1Command.C1DockingTabPage()
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock()
        Me.TabBottom = New C1.Win.C1Command.C1DockingTab()
        Me.TPData = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPVData = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPTable = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeaderTable = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPMdx = New Cydalio.Win.Controls.SmartPanel()
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor()
        Me.CPHeaderMdx = New Cydalio.Win.Controls.CPHeader(Me.components)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockLeft.SuspendLayout()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLeft.SuspendLayout()
        Me.SPCubeObjects.SuspendLayout()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockRight.SuspendLayout()
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBottom.SuspendLayout()
        Me.TPData.SuspendLayout()
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVData.SuspendLayout()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.SPMdx.SuspendLayout()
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
        Me.C1Ribbon1.Tabs.Add(Me.RibbonTab1)
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Text = "Editor"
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
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        Me.RibbonQat1.Visible = False
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Groups.Add(Me.RGGeneral)
        Me.RibbonTab1.Groups.Add(Me.RGMeasureGroup)
        Me.RibbonTab1.Groups.Add(Me.RGFont)
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Home"
        '
        'RGGeneral
        '
        Me.RGGeneral.Items.Add(Me.RBSave)
        Me.RGGeneral.Items.Add(Me.MenuSave)
        Me.RGGeneral.Items.Add(Me.RibbonSeparator2)
        Me.RGGeneral.Items.Add(Me.MenuExecute)
        Me.RGGeneral.Name = "RGGeneral"
        Me.RGGeneral.Text = "General"
        '
        'RBSave
        '
        Me.RBSave.LargeImage = CType(resources.GetObject("RBSave.LargeImage"), System.Drawing.Image)
        Me.RBSave.Name = "RBSave"
        Me.RBSave.Text = "Save"
        Me.RBSave.Visible = False
        '
        'MenuSave
        '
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
        Me.RCBFontNames.DropDownStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList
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
        'CVStatusBar
        '
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVStatusBar.LeftPaneItems.Add(Me.RibbonSeparator5)
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBPanelServer)
        Me.CVStatusBar.LeftPaneItems.Add(Me.RibbonSeparator3)
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBPanelDatabase)
        Me.CVStatusBar.LeftPaneItems.Add(Me.RibbonSeparator4)
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBPanelCube)
        Me.CVStatusBar.LeftPaneItems.Add(Me.RibbonSeparator6)
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVStatusBar.Location = New System.Drawing.Point(0, 671)
        Me.CVStatusBar.Name = "CVStatusBar"
        Me.CVStatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.CVStatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.CVStatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.CVStatusBar.Size = New System.Drawing.Size(792, 23)
        Me.CVStatusBar.Text = "StatusStrip1"
        '
        'SBPanelStatus
        '
        Me.SBPanelStatus.Name = "SBPanelStatus"
        Me.SBPanelStatus.Text = "Ready"
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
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
        'RibbonSeparator6
        '
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        '
        'SBProgressBar
        '
        Me.SBProgressBar.Name = "SBProgressBar"
        '
        'ButtonOK
        '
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
        Me.CommandDockLeft.Controls.Add(Me.TabLeft)
        Me.CommandDockLeft.Dock = System.Windows.Forms.DockStyle.Left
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
        Me.TabLeft.Controls.Add(Me.SPFunctions)
        Me.TabLeft.Location = New System.Drawing.Point(0, 0)
        Me.TabLeft.Name = "TabLeft"
        Me.TabLeft.ShowCaption = True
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
        Me.SPCubeObjects.Size = New System.Drawing.Size(197, 494)
        Me.SPCubeObjects.TabIndex = 0
        Me.SPCubeObjects.Text = "Objects"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.BorderColor = System.Drawing.Color.FromArgb(218, 223, 228)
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
        Me.TabCubeObjects.DrawFocusRectangle = False
        Me.TabCubeObjects.FocusColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.TabCubeObjects.FocusVisible = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.GradientBeginColor = System.Drawing.Color.FromArgb(49, 106, 197)
        Me.TabCubeObjects.GradientEndColor = System.Drawing.Color.White
        Me.TabCubeObjects.HighlightColor = System.Drawing.Color.FromArgb(59, 135, 255)
        Me.TabCubeObjects.HotTrack = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 20)
        Me.TabCubeObjects.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.RoundedTabs = False
        Me.TabCubeObjects.SelectedBold = True
        Me.TabCubeObjects.SelectedIndex = 0
        Me.TabCubeObjects.SelectedTab = Me.PageDimensions
        Me.TabCubeObjects.ShowToolTips = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 474)
        Me.TabCubeObjects.Style = Cydalio.Win.Controls.SuperHeaderTypeEnum.Office2003
        Me.TabCubeObjects.TabAreaColor = System.Drawing.Color.FromArgb(236, 239, 242)
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.White
        Me.TabCubeObjects.TabForeColor = System.Drawing.SystemColors.ControlText
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2003
        Me.TabCubeObjects.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.TabCubeObjects.TextSelectedColor = System.Drawing.Color.FromArgb(0, 0, 0)
        '
        'PageDimensions
        '
        Me.PageDimensions.BorderColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageDimensions.GradientBeginColor = System.Drawing.Color.Transparent
        Me.PageDimensions.GradientEndColor = System.Drawing.Color.Transparent
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.ItemRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.LargeImage = Nothing
        Me.PageDimensions.LargeImageHover = Nothing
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
        Me.PageMeasures.BorderColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageMeasures.GradientBeginColor = System.Drawing.Color.Transparent
        Me.PageMeasures.GradientEndColor = System.Drawing.Color.Transparent
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.ItemRectangle = New System.Drawing.Rectangle(1, 427, 195, 23)
        Me.PageMeasures.LargeImage = Nothing
        Me.PageMeasures.LargeImageHover = Nothing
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
        Me.PageSets.BorderColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageSets.GradientBeginColor = System.Drawing.Color.Transparent
        Me.PageSets.GradientEndColor = System.Drawing.Color.Transparent
        Me.PageSets.Image = Nothing
        Me.PageSets.ItemRectangle = New System.Drawing.Rectangle(1, 450, 195, 23)
        Me.PageSets.LargeImage = Nothing
        Me.PageSets.LargeImageHover = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 403)
        Me.PageSets.SmallImage = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Text = "Sets"
        Me.PageSets.ToolTipText = ""
        '
        'SPFunctions
        '
        Me.SPFunctions.CaptionVisible = True
        Me.SPFunctions.Location = New System.Drawing.Point(0, 0)
        Me.SPFunctions.Name = "SPFunctions"
        Me.SPFunctions.Size = New System.Drawing.Size(197, 494)
        Me.SPFunctions.TabIndex = 1
        Me.SPFunctions.Text = "Functions"
        '
        'CommandDockRight
        '
        Me.CommandDockRight.Controls.Add(Me.TabBottom)
        Me.CommandDockRight.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommandDockRight.Id = 3
        Me.CommandDockRight.Location = New System.Drawing.Point(200, 471)
        Me.CommandDockRight.Name = "CommandDockRight"
        Me.CommandDockRight.Size = New System.Drawing.Size(592, 200)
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
        Me.TPData.Size = New System.Drawing.Size(592, 196)
        Me.TPData.TabIndex = 0
        Me.TPData.Text = "Results"
        '
        'SPVData
        '
        Me.SPVData.BorderColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPVData.ContentPaddingBottom = 0
        Me.SPVData.ContentPaddingLeft = 0
        Me.SPVData.ContentPaddingRight = 0
        Me.SPVData.ContentPaddingTop = 0
        Me.SPVData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVData.DrawBorder = False
        Me.SPVData.FrameColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVData.ID = "_3AF3475-683B-403F-8BE3-F7A717C82D8"
        Me.SPVData.Indent = 0
        Me.SPVData.Location = New System.Drawing.Point(0, 0)
        Me.SPVData.Name = "SPVData"
        Me.SPVData.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Vertical
        Me.SPVData.Percent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPVData.ShowBorder = False
        Me.SPVData.Size = New System.Drawing.Size(592, 196)
        Me.SPVData.SmartImageList = Nothing
        Me.SPVData.SmartPanels.Add(Me.SPTable)
        Me.SPVData.Spacing = 4
        Me.SPVData.TabIndex = 0
        Me.SPVData.Text = "SmartPanelViewer1"
        '
        'SPTable
        '
        Me.SPTable.CaptionColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPTable.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPTable.ContentPaddingBottom = 0
        Me.SPTable.ContentPaddingLeft = 0
        Me.SPTable.ContentPaddingRight = 0
        Me.SPTable.CornerRadius = 0
        Me.SPTable.Headers.Add(Me.CPHeaderTable)
        Me.SPTable.IsCollapsed = False
        Me.SPTable.LineColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPTable.LinkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPTable.LinkUnderline = True
        Me.SPTable.ListIndent = 0
        Me.SPTable.Location = New System.Drawing.Point(0, 0)
        Me.SPTable.Name = "SPTable"
        Me.SPTable.PanelCaption = ""
        Me.SPTable.PanelID = "_93301B3-DFA7-4946-B801-73495F36DF8"
        Me.SPTable.Percent = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SPTable.Resizable = True
        Me.SPTable.ShowBorder = False
        Me.SPTable.Size = New System.Drawing.Size(592, 196)
        Me.SPTable.SmartPanelViewer = Me.SPVData
        Me.SPTable.TabIndex = 0
        '
        'CPHeaderTable
        '
        Me.CPHeaderTable.BackColor = System.Drawing.Color.Transparent
        Me.CPHeaderTable.BorderColor = System.Drawing.Color.Transparent
        Me.CPHeaderTable.Bounds = New System.Drawing.Rectangle(0, 0, 592, 21)
        Me.CPHeaderTable.Description = ""
        Me.CPHeaderTable.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHeaderTable.ForeColor = System.Drawing.Color.Black
        Me.CPHeaderTable.Image = Nothing
        Me.CPHeaderTable.ImageList = Nothing
        Me.CPHeaderTable.ImageVisible = True
        Me.CPHeaderTable.Indent = 3
        Me.CPHeaderTable.Minimized = False
        Me.CPHeaderTable.ShowClose = False
        Me.CPHeaderTable.Style = Cydalio.Win.Controls.SuperHeaderTypeEnum.Flat
        Me.CPHeaderTable.SuperToolTip = Nothing
        Me.CPHeaderTable.Text = "Table Results"
        Me.CPHeaderTable.ToolTipText = ""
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
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.SPMdx)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(590, 317)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Page1"
        '
        'SPMdx
        '
        Me.SPMdx.CaptionColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPMdx.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPMdx.ContentPaddingBottom = 0
        Me.SPMdx.ContentPaddingLeft = 0
        Me.SPMdx.ContentPaddingRight = 0
        Me.SPMdx.Controls.Add(Me.MdxEditor)
        Me.SPMdx.CornerRadius = 0
        Me.SPMdx.Headers.Add(Me.CPHeaderMdx)
        Me.SPMdx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPMdx.IsCollapsed = False
        Me.SPMdx.LineColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPMdx.LinkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPMdx.LinkUnderline = True
        Me.SPMdx.ListIndent = 0
        Me.SPMdx.Location = New System.Drawing.Point(0, 0)
        Me.SPMdx.Name = "SPMdx"
        Me.SPMdx.PanelCaption = ""
        Me.SPMdx.PanelID = "_DD929FF-5DF7-4898-B92E-332686661A4"
        Me.SPMdx.Percent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPMdx.Resizable = True
        Me.SPMdx.ShowBorder = False
        Me.SPMdx.Size = New System.Drawing.Size(590, 317)
        Me.SPMdx.SmartPanelViewer = Nothing
        Me.SPMdx.TabIndex = 1
        '
        'MdxEditor
        '
        Me.MdxEditor.AutoComplete = True
        Me.MdxEditor.AutoIndent = True
        Me.MdxEditor.EnableFolding = False
        Me.MdxEditor.Location = New System.Drawing.Point(0, 21)
        Me.MdxEditor.MdxText = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.ParameterHints = True
        Me.MdxEditor.ShowEndOfLine = False
        Me.MdxEditor.ShowIndentGuides = False
        Me.MdxEditor.ShowLineNumbers = True
        Me.MdxEditor.ShowMatchingBraces = True
        Me.MdxEditor.ShowSelectionMargin = True
        Me.MdxEditor.Size = New System.Drawing.Size(590, 296)
        Me.MdxEditor.TabIndex = 50
        Me.MdxEditor.WrapColumn = -1
        '
        'CPHeaderMdx
        '
        Me.CPHeaderMdx.BackColor = System.Drawing.SystemColors.Control
        Me.CPHeaderMdx.BorderColor = System.Drawing.Color.Transparent
        Me.CPHeaderMdx.Bounds = New System.Drawing.Rectangle(0, 0, 590, 21)
        Me.CPHeaderMdx.Description = ""
        Me.CPHeaderMdx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CPHeaderMdx.ForeColor = System.Drawing.Color.Black
        Me.CPHeaderMdx.Image = Nothing
        Me.CPHeaderMdx.ImageList = Nothing
        Me.CPHeaderMdx.ImageVisible = True
        Me.CPHeaderMdx.Indent = 3
        Me.CPHeaderMdx.Minimized = False
        Me.CPHeaderMdx.ShowClose = False
        Me.CPHeaderMdx.Style = Cydalio.Win.Controls.SuperHeaderTypeEnum.Flat
        Me.CPHeaderMdx.SuperToolTip = Nothing
        Me.CPHeaderMdx.Text = "MDX"
        Me.CPHeaderMdx.ToolTipText = ""
        '
        'OlapReportEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 694)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.CommandDockRight)
        Me.Controls.Add(Me.CommandDockLeft)
        Me.Controls.Add(Me.CVStatusBar)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "OlapReportEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MDX Editor"
        Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockLeft.ResumeLayout(False)
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLeft.ResumeLayout(False)
        Me.SPCubeObjects.ResumeLayout(False)
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockRight.ResumeLayout(False)
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBottom.ResumeLayout(False)
        Me.TPData.ResumeLayout(False)
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVData.ResumeLayout(False)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.SPMdx.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
