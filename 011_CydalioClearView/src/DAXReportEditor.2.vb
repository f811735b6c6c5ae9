' Left out (README): an older DAX editor (PowerDAXEditor is the built one): nothing that builds creates it.
#Region "   Imports   "
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip

Imports Cydalio
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Specialized
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
#End Region

Partial Public Class DAXReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ' NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DAXReportEditor))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.MenuHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RibbonTab1 = New C1.Win.C1Ribbon.RibbonTab()
        Me.RibbonGroup1 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBSaveAS = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuExecute = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGMeasureGroup = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RCBMeasureGroup = New C1.Win.C1Ribbon.RibbonComboBox()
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
        Me.CpHeader1 = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPMdx = New Cydalio.Win.Controls.SmartPanel()
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor()
        Me.CpHeader2 = New Cydalio.Win.Controls.CPHeader(Me.components)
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
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        Me.RibbonQat1.Visible = False
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup1)
        Me.RibbonTab1.Groups.Add(Me.RGMeasureGroup)
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Home"
        '
        'RibbonGroup1
        '
        Me.RibbonGroup1.Items.Add(Me.RBSave)
        Me.RibbonGroup1.Items.Add(Me.RBSaveAS)
        Me.RibbonGroup1.Items.Add(Me.RibbonSeparator2)
        Me.RibbonGroup1.Items.Add(Me.MenuExecute)
        Me.RibbonGroup1.Name = "RibbonGroup1"
        Me.RibbonGroup1.Text = "General"
        '
        'RBSave
        '
        Me.RBSave.LargeImage = CType(resources.GetObject("RBSave.LargeImage"), System.Drawing.Image)
        Me.RBSave.Name = "RBSave"
        Me.RBSave.Text = "Save"
        Me.RBSave.Visible = False
        '
        'RBSaveAS
        '
        Me.RBSaveAS.LargeImage = CType(resources.GetObject("RBSaveAS.LargeImage"), System.Drawing.Image)
        Me.RBSaveAS.Name = "RBSaveAS"
        Me.RBSaveAS.Text = "Save as..."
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
        Me.TabLeft.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabLeft.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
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
        Me.TabCubeObjects.ActiveTabColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.TabCubeObjects.AutoSizeTabs = True
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Black
        Me.TabCubeObjects.ContentPaddingBottom = 0
        Me.TabCubeObjects.ContentPaddingLeft = 0
        Me.TabCubeObjects.ContentPaddingRight = 0
        Me.TabCubeObjects.ContentPaddingTop = 0
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawFocusRectangle = False
        Me.TabCubeObjects.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.TabCubeObjects.EnableHotTrack = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.ForeColor = System.Drawing.Color.FromArgb(49, 106, 197)
        Me.TabCubeObjects.GradientColor = System.Drawing.Color.Silver
        Me.TabCubeObjects.HotTrackColor = System.Drawing.Color.FromArgb(59, 135, 255)
        Me.TabCubeObjects.HotTrackGradient = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 20)
        Me.TabCubeObjects.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Black
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.RightToLeftLayout = False
        Me.TabCubeObjects.RoundedTabs = True
        Me.TabCubeObjects.SelectedIndex = 0
        Me.TabCubeObjects.SelectedTab = Me.PageDimensions
        Me.TabCubeObjects.ShowToolTips = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 474)
        Me.TabCubeObjects.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Standard
        Me.TabCubeObjects.TabAreaColor = System.Drawing.Color.FromArgb(236, 239, 242)
        Me.TabCubeObjects.TabBorderColor = System.Drawing.Color.Silver
        Me.TabCubeObjects.TabColor = System.Drawing.Color.Gray
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2007
        Me.TabCubeObjects.TabTextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TabTextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageDimensions.BorderColor = System.Drawing.Color.White
        Me.PageDimensions.ButtonColor = System.Drawing.Color.White
        Me.PageDimensions.ButtonImage = Nothing
        Me.PageDimensions.ButtonRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.HotImage = Nothing
        Me.PageDimensions.Image = Nothing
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
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageMeasures.BorderColor = System.Drawing.Color.White
        Me.PageMeasures.ButtonColor = System.Drawing.Color.White
        Me.PageMeasures.ButtonImage = Nothing
        Me.PageMeasures.ButtonRectangle = New System.Drawing.Rectangle(1, 427, 195, 23)
        Me.PageMeasures.HotImage = Nothing
        Me.PageMeasures.Image = Nothing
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
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageSets.BorderColor = System.Drawing.Color.White
        Me.PageSets.ButtonColor = System.Drawing.Color.White
        Me.PageSets.ButtonImage = Nothing
        Me.PageSets.ButtonRectangle = New System.Drawing.Rectangle(1, 450, 195, 23)
        Me.PageSets.HotImage = Nothing
        Me.PageSets.Image = Nothing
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
        Me.TabBottom.Size = New System.Drawing.Size(592, 200)
        Me.TabBottom.TabIndex = 0
        Me.TabBottom.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabBottom.TabsSpacing = 5
        Me.TabBottom.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabBottom.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        '
        'TPData
        '
        Me.TPData.Controls.Add(Me.SPVData)
        Me.TPData.Location = New System.Drawing.Point(0, 3)
        Me.TPData.Name = "TPData"
        Me.TPData.Size = New System.Drawing.Size(592, 172)
        Me.TPData.TabIndex = 0
        Me.TPData.Text = "Results"
        '
        'SPVData
        '
        Me.SPVData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Black
        Me.SPVData.ContentPaddingBottom = 0
        Me.SPVData.ContentPaddingLeft = 0
        Me.SPVData.ContentPaddingRight = 0
        Me.SPVData.ContentPaddingTop = 0
        Me.SPVData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVData.DrawBorder = False
        Me.SPVData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVData.Identifier = "_3AF3475-683B-403F-8BE3-F7A717C82D8"
        Me.SPVData.Indent = 0
        Me.SPVData.Location = New System.Drawing.Point(0, 0)
        Me.SPVData.Name = "SPVData"
        Me.SPVData.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Stack
        Me.SPVData.PanelSplitterPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPVData.ShowHeaders = False
        Me.SPVData.Size = New System.Drawing.Size(592, 172)
        Me.SPVData.SmallImageList = Nothing
        Me.SPVData.SmartPanels.Add(Me.SPTable)
        Me.SPVData.SplitterWidth = 4
        Me.SPVData.TabIndex = 0
        Me.SPVData.Text = "SmartPanelViewer1"
        '
        'SPTable
        '
        Me.SPTable.BackgroundColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPTable.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Black
        Me.SPTable.ColumnIndex = 0
        Me.SPTable.ColumnSpan = 0
        Me.SPTable.ContentPadding = 0
        Me.SPTable.CornerRadius = 0
        Me.SPTable.CPHeaders.Add(Me.CpHeader1)
        Me.SPTable.DropShadow = False
        Me.SPTable.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPTable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPTable.HeaderVisible = True
        Me.SPTable.ImageIndex = 0
        Me.SPTable.Location = New System.Drawing.Point(0, 0)
        Me.SPTable.Name = "SPTable"
        Me.SPTable.PanelCaption = ""
        Me.SPTable.PanelId = "_93301B3-DFA7-4946-B801-73495F36DF8"
        Me.SPTable.PanelPercent = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SPTable.Resizable = True
        Me.SPTable.ShowCloseButton = False
        Me.SPTable.Size = New System.Drawing.Size(592, 172)
        Me.SPTable.SmartPanelViewer = Me.SPVData
        Me.SPTable.TabIndex = 0
        '
        'CpHeader1
        '
        Me.CpHeader1.BackColor = System.Drawing.Color.White
        Me.CpHeader1.BackColor2 = System.Drawing.Color.White
        Me.CpHeader1.Bounds = New System.Drawing.Rectangle(0, 0, 592, 21)
        Me.CpHeader1.Caption = ""
        Me.CpHeader1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CpHeader1.ForeColor = System.Drawing.Color.Black
        Me.CpHeader1.Icon = Nothing
        Me.CpHeader1.Image = Nothing
        Me.CpHeader1.ImageVisible = True
        Me.CpHeader1.Margin = 3
        Me.CpHeader1.ShowCloseButton = False
        Me.CpHeader1.ShowMenuButton = False
        Me.CpHeader1.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Flat
        Me.CpHeader1.TargetControl = Nothing
        Me.CpHeader1.Text = "Table Results"
        Me.CpHeader1.ToolTipText = ""
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Controls.Add(Me.C1DockingTabPage1)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(200, 152)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.ShowSingleTab = False
        Me.TabMain.Size = New System.Drawing.Size(592, 319)
        Me.TabMain.TabIndex = 8
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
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
        Me.SPMdx.BackgroundColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPMdx.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Black
        Me.SPMdx.ColumnIndex = 0
        Me.SPMdx.ColumnSpan = 0
        Me.SPMdx.ContentPadding = 0
        Me.SPMdx.Controls.Add(Me.MdxEditor)
        Me.SPMdx.CornerRadius = 0
        Me.SPMdx.CPHeaders.Add(Me.CpHeader2)
        Me.SPMdx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPMdx.DropShadow = False
        Me.SPMdx.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPMdx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPMdx.HeaderVisible = True
        Me.SPMdx.ImageIndex = 0
        Me.SPMdx.Location = New System.Drawing.Point(0, 0)
        Me.SPMdx.Name = "SPMdx"
        Me.SPMdx.PanelCaption = ""
        Me.SPMdx.PanelId = "_DD929FF-5DF7-4898-B92E-332686661A4"
        Me.SPMdx.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPMdx.Resizable = True
        Me.SPMdx.ShowCloseButton = False
        Me.SPMdx.Size = New System.Drawing.Size(590, 317)
        Me.SPMdx.SmartPanelViewer = Nothing
        Me.SPMdx.TabIndex = 1
        '
        'MdxEditor
        '
        Me.MdxEditor.AutoComplete = True
        Me.MdxEditor.AutoFormat = True
        Me.MdxEditor.EnableOutlining = False
        Me.MdxEditor.Location = New System.Drawing.Point(0, 21)
        Me.MdxEditor.Mdx = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.ShowExecuteButton = True
        Me.MdxEditor.ShowFormatButton = False
        Me.MdxEditor.ShowHeader = False
        Me.MdxEditor.ShowLineNumbers = True
        Me.MdxEditor.ShowResults = True
        Me.MdxEditor.ShowStatus = True
        Me.MdxEditor.Size = New System.Drawing.Size(590, 296)
        Me.MdxEditor.TabIndex = 50
        Me.MdxEditor.TimeoutSeconds = -1
        '
        'CpHeader2
        '
        Me.CpHeader2.BackColor = System.Drawing.Color.Transparent
        Me.CpHeader2.BackColor2 = System.Drawing.Color.White
        Me.CpHeader2.Bounds = New System.Drawing.Rectangle(0, 0, 590, 21)
        Me.CpHeader2.Caption = ""
        Me.CpHeader2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CpHeader2.ForeColor = System.Drawing.Color.Black
        Me.CpHeader2.Icon = Nothing
        Me.CpHeader2.Image = Nothing
        Me.CpHeader2.ImageVisible = True
        Me.CpHeader2.Margin = 3
        Me.CpHeader2.ShowCloseButton = False
        Me.CpHeader2.ShowMenuButton = False
        Me.CpHeader2.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Flat
        Me.CpHeader2.TargetControl = Nothing
        Me.CpHeader2.Text = "DAX"
        Me.CpHeader2.ToolTipText = ""
        '
        'DAXReportEditor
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
        Me.Name = "DAXReportEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DAX Editor"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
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

End Class
