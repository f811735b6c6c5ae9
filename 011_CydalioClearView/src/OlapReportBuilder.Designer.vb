' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Partial Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements IDesignOlapReport
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

    Private components As System.ComponentModel.IContainer

    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents MenuHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Public WithEvents RGGeneral As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents MenuSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuExecute As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGMeasureGroup As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCBMeasureGroup As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RGHistory As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBHistoryFirst As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryPrevious As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryNext As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryLast As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents RGPivotOptions As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBPivotSwapAxis As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator8 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBPivotOptions As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RGClear As C1.Win.C1Ribbon.RibbonGroup
    Public WithEvents MenuClear As C1.Win.C1Ribbon.RibbonMenu
    Public WithEvents MenuClearAll As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuClearRowData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuClearColumnData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuClearFilterData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuClearRowFunctions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuClearColumnFunctions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RTSecurity As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSecurityContext As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTBSecurityContextCurrent As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBSecurityContextOther As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBSecurityContextRoles As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RibbonSeparator10 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RTSecurityConextUser As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RBSecurityConextUsersSelect As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CVSTatusBar As C1.Win.C1Ribbon.C1StatusBar
    Public WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Public WithEvents SBPanelServer As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Public WithEvents SBPanelDatabase As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Public WithEvents SBPanelCube As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator9 As C1.Win.C1Ribbon.RibbonSeparator
    Public WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CommandDockLeft As C1.Win.C1Command.C1CommandDock
    Public WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Public WithEvents SPCubeDimensions As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Public WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Public WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents CommandDockBottom As C1.Win.C1Command.C1CommandDock
    Public WithEvents TabBottom As C1.Win.C1Command.C1DockingTab
    Public WithEvents TPData As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents SPVData As Cydalio.Win.Controls.SmartPanelViewer
    Public WithEvents SPRowData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderRowData As Cydalio.Win.Controls.CPHeader
    Public WithEvents SPColumnData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderColumnData As Cydalio.Win.Controls.CPHeader
    Public WithEvents SPFilterData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderFilterData As Cydalio.Win.Controls.CPHeader
    Public WithEvents TPFunctions As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents SPVFunctions As Cydalio.Win.Controls.SmartPanelViewer
    Public WithEvents SPRowFunctions As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderRowFunctions As Cydalio.Win.Controls.CPHeader
    Public WithEvents SPColumnFunctions As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderColumnFunctions As Cydalio.Win.Controls.CPHeader
    Friend WithEvents TPSubcube As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents SPVSubCube As Cydalio.Win.Controls.SmartPanelViewer
    Public WithEvents SPSubCubeRowData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderSubCubeRowData As Cydalio.Win.Controls.CPHeader
    Public WithEvents SPSubCubeColumnData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderSubCubeColumnData As Cydalio.Win.Controls.CPHeader
    Public WithEvents SPSubCubeFilterData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderSubCubeFilterData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents TPMDX As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents SPMdxEditor As Cydalio.Win.Controls.SmartPanel
    Public WithEvents MdxEditor As System.Windows.Forms.RichTextBox
    Friend WithEvents HeaderMdxEditor As Cydalio.Win.Controls.CPHeader
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents SPTable As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderTable As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OlapReportBuilder))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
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
        Me.RGHistory = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBHistoryFirst = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryPrevious = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryNext = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBHistoryLast = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGPivotOptions = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBPivotSwapAxis = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator8 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RSBPivotOptions = New C1.Win.C1Ribbon.RibbonSplitButton()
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
        Me.RTSecurity = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGSecurityContext = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RTBSecurityContextCurrent = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBSecurityContextOther = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBSecurityContextRoles = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RibbonSeparator10 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RTSecurityConextUser = New C1.Win.C1Ribbon.RibbonTextBox()
        Me.RBSecurityConextUsersSelect = New C1.Win.C1Ribbon.RibbonButton()
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelServer = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelCube = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator9 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.CommandDockLeft = New C1.Win.C1Command.C1CommandDock()
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab()
        Me.SPCubeDimensions = New C1.Win.C1Command.C1DockingTabPage()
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
        Me.SPColumnData = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderColumnData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPFilterData = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderFilterData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TPFunctions = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPVFunctions = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPRowFunctions = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderRowFunctions = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPColumnFunctions = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderColumnFunctions = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TPSubcube = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPVSubCube = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPSubCubeRowData = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderSubCubeRowData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPSubCubeColumnData = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderSubCubeColumnData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPSubCubeFilterData = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderSubCubeFilterData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TPMDX = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPMdxEditor = New Cydalio.Win.Controls.SmartPanel()
        Me.MdxEditor = New System.Windows.Forms.RichTextBox()
        Me.HeaderMdxEditor = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPTable = New Cydalio.Win.Controls.SmartPanel()
        Me.HeaderTable = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock()
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockLeft.SuspendLayout()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLeft.SuspendLayout()
        Me.SPCubeDimensions.SuspendLayout()
        CType(Me.CommandDockBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockBottom.SuspendLayout()
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBottom.SuspendLayout()
        Me.TPData.SuspendLayout()
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVData.SuspendLayout()
        Me.TPFunctions.SuspendLayout()
        CType(Me.SPVFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVFunctions.SuspendLayout()
        Me.TPSubcube.SuspendLayout()
        CType(Me.SPVSubCube, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVSubCube.SuspendLayout()
        Me.TPMDX.SuspendLayout()
        Me.SPMdxEditor.SuspendLayout()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(792, 152)
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        Me.C1Ribbon1.Tabs.Add(Me.RTSecurity)
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Text = "Design"
        Me.RibbonApplicationMenu1.UseOffice2007Style = False
        Me.RibbonApplicationMenu1.Visible = True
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
        Me.RTHome.Groups.Add(Me.RGHistory)
        Me.RTHome.Groups.Add(Me.RGPivotOptions)
        Me.RTHome.Groups.Add(Me.RGClear)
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
        Me.RBHistoryFirst.Enabled = False
        Me.RBHistoryFirst.Name = "RBHistoryFirst"
        Me.RBHistoryFirst.Text = "First"
        Me.RBHistoryFirst.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageBeforeText
        '
        'RBHistoryPrevious
        '
        Me.RBHistoryPrevious.Enabled = False
        Me.RBHistoryPrevious.Name = "RBHistoryPrevious"
        Me.RBHistoryPrevious.SmallImage = CType(resources.GetObject("RBHistoryPrevious.SmallImage"), System.Drawing.Image)
        Me.RBHistoryPrevious.Text = "Previous"
        Me.RBHistoryPrevious.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageBeforeText
        '
        'RBHistoryNext
        '
        Me.RBHistoryNext.Enabled = False
        Me.RBHistoryNext.Name = "RBHistoryNext"
        Me.RBHistoryNext.SmallImage = CType(resources.GetObject("RBHistoryNext.SmallImage"), System.Drawing.Image)
        Me.RBHistoryNext.Text = "Next"
        Me.RBHistoryNext.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageBeforeText
        '
        'RBHistoryLast
        '
        Me.RBHistoryLast.Enabled = False
        Me.RBHistoryLast.Name = "RBHistoryLast"
        Me.RBHistoryLast.Text = "Last"
        Me.RBHistoryLast.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageBeforeText
        '
        'RGPivotOptions
        '
        Me.RGPivotOptions.Items.Add(Me.RBPivotSwapAxis)
        Me.RGPivotOptions.Items.Add(Me.RibbonSeparator8)
        Me.RGPivotOptions.Items.Add(Me.RSBPivotOptions)
        Me.RGPivotOptions.Name = "RGPivotOptions"
        Me.RGPivotOptions.Text = "Pivot"
        '
        'RBPivotSwapAxis
        '
        Me.RBPivotSwapAxis.Enabled = False
        Me.RBPivotSwapAxis.LargeImage = CType(resources.GetObject("RBPivotSwapAxis.LargeImage"), System.Drawing.Image)
        Me.RBPivotSwapAxis.Name = "RBPivotSwapAxis"
        Me.RBPivotSwapAxis.Text = "Swap Axis"
        Me.RBPivotSwapAxis.ToolTip = "<b>Swap Axis</b><br>" & vbCrLf & "<hr noshade size=1 color=lightBlue>" & vbCrLf & "Switch the Row and Column Axis."
        '
        'RibbonSeparator8
        '
        Me.RibbonSeparator8.Name = "RibbonSeparator8"
        '
        'RSBPivotOptions
        '
        Me.RSBPivotOptions.LargeImage = CType(resources.GetObject("RSBPivotOptions.LargeImage"), System.Drawing.Image)
        Me.RSBPivotOptions.Name = "RSBPivotOptions"
        Me.RSBPivotOptions.SmallImage = CType(resources.GetObject("RSBPivotOptions.SmallImage"), System.Drawing.Image)
        Me.RSBPivotOptions.Text = "Options"
        Me.RSBPivotOptions.ToolTip = "<b>Options</b>" & vbCrLf & "<hr noshade size=1 color=lightBlue>" & vbCrLf & "Configure options to control the active panel report."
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
        Me.MenuClear.Items.Add(Me.MenuClearColumnData)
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
        'MenuClearColumnData
        '
        Me.MenuClearColumnData.Name = "MenuClearColumnData"
        Me.MenuClearColumnData.Text = "Column Data area"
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
        'RTSecurity
        '
        Me.RTSecurity.Groups.Add(Me.RGSecurityContext)
        Me.RTSecurity.Name = "RTSecurity"
        Me.RTSecurity.Text = "Security"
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
        Me.RTBSecurityContextCurrent.Pressed = True
        Me.RTBSecurityContextCurrent.Text = "Current User"
        '
        'RTBSecurityContextOther
        '
        Me.RTBSecurityContextOther.Name = "RTBSecurityContextOther"
        Me.RTBSecurityContextOther.Text = "Other user :"
        '
        'RTBSecurityContextRoles
        '
        Me.RTBSecurityContextRoles.Name = "RTBSecurityContextRoles"
        Me.RTBSecurityContextRoles.Text = "Roles :"
        '
        'RibbonSeparator10
        '
        Me.RibbonSeparator10.Name = "RibbonSeparator10"
        '
        'RTSecurityConextUser
        '
        Me.RTSecurityConextUser.Enabled = False
        Me.RTSecurityConextUser.Name = "RTSecurityConextUser"
        Me.RTSecurityConextUser.TextAreaWidth = 160
        '
        'RBSecurityConextUsersSelect
        '
        Me.RBSecurityConextUsersSelect.Enabled = False
        Me.RBSecurityConextUsersSelect.Name = "RBSecurityConextUsersSelect"
        Me.RBSecurityConextUsersSelect.Text = "Select..."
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
        Me.TabLeft.Controls.Add(Me.SPCubeDimensions)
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
        '
        'SPCubeDimensions
        '
        Me.SPCubeDimensions.CaptionVisible = True
        Me.SPCubeDimensions.Controls.Add(Me.TabCubeObjects)
        Me.SPCubeDimensions.Location = New System.Drawing.Point(0, 0)
        Me.SPCubeDimensions.Name = "SPCubeDimensions"
        Me.SPCubeDimensions.Size = New System.Drawing.Size(197, 518)
        Me.SPCubeDimensions.TabIndex = 0
        Me.SPCubeDimensions.Text = "Cube Objects"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.TabCubeObjects.BorderVisible = True
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.ContentMarginBottom = 0
        Me.TabCubeObjects.ContentMarginLeft = 0
        Me.TabCubeObjects.ContentMarginRight = 0
        Me.TabCubeObjects.ContentMarginTop = 0
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawFocus = False
        Me.TabCubeObjects.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.TabCubeObjects.FlatMode = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.HeaderBackColor = System.Drawing.Color.FromArgb(49, 106, 197)
        Me.TabCubeObjects.HeaderForeColor = System.Drawing.Color.White
        Me.TabCubeObjects.HighlightColor = System.Drawing.Color.FromArgb(59, 135, 255)
        Me.TabCubeObjects.HotTrack = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 20)
        Me.TabCubeObjects.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.RoundedTabs = False
        Me.TabCubeObjects.ScrollTabs = True
        Me.TabCubeObjects.SelectedIndex = 0
        Me.TabCubeObjects.SelectedTab = Me.PageDimensions
        Me.TabCubeObjects.ShowToolTips = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 498)
        Me.TabCubeObjects.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.TabHeader
        Me.TabCubeObjects.TabAreaBackColor = System.Drawing.Color.FromArgb(236, 239, 242)
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.White
        Me.TabCubeObjects.TabBorderColor = System.Drawing.SystemColors.ControlDark
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2007
        Me.TabCubeObjects.TextAlign = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.TabCubeObjects.TextColorSelected = System.Drawing.Color.FromArgb(0, 0, 0)
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageDimensions.GradientColorBegin = System.Drawing.Color.Transparent
        Me.PageDimensions.GradientColorEnd = System.Drawing.Color.Transparent
        Me.PageDimensions.HeaderImage = Nothing
        Me.PageDimensions.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.ImageList = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 427)
        Me.PageDimensions.SuperToolTip = Nothing
        Me.PageDimensions.TabIndex = 0
        Me.PageDimensions.Text = "Dimensions"
        Me.PageDimensions.ToolTipText = ""
        '
        'PageMeasures
        '
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageMeasures.GradientColorBegin = System.Drawing.Color.Transparent
        Me.PageMeasures.GradientColorEnd = System.Drawing.Color.Transparent
        Me.PageMeasures.HeaderImage = Nothing
        Me.PageMeasures.HeaderRectangle = New System.Drawing.Rectangle(1, 451, 195, 23)
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.ImageList = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 427)
        Me.PageMeasures.SuperToolTip = Nothing
        Me.PageMeasures.TabIndex = 1
        Me.PageMeasures.Text = "Measures"
        Me.PageMeasures.ToolTipText = ""
        '
        'PageSets
        '
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageSets.GradientColorBegin = System.Drawing.Color.Transparent
        Me.PageSets.GradientColorEnd = System.Drawing.Color.Transparent
        Me.PageSets.HeaderImage = Nothing
        Me.PageSets.HeaderRectangle = New System.Drawing.Rectangle(1, 474, 195, 23)
        Me.PageSets.Image = Nothing
        Me.PageSets.ImageList = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 427)
        Me.PageSets.SuperToolTip = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Text = "Sets"
        Me.PageSets.ToolTipText = ""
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
        Me.TabBottom.Controls.Add(Me.TPData)
        Me.TabBottom.Controls.Add(Me.TPFunctions)
        Me.TabBottom.Controls.Add(Me.TPSubcube)
        Me.TabBottom.Controls.Add(Me.TPMDX)
        Me.TabBottom.Location = New System.Drawing.Point(0, 0)
        Me.TabBottom.Name = "TabBottom"
        Me.TabBottom.Size = New System.Drawing.Size(392, 200)
        Me.TabBottom.TabIndex = 0
        Me.TabBottom.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabBottom.TabsSpacing = 5
        Me.TabBottom.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabBottom.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        '
        'TPData
        '
        Me.TPData.Controls.Add(Me.SPVData)
        Me.TPData.Location = New System.Drawing.Point(0, 3)
        Me.TPData.Name = "TPData"
        Me.TPData.Size = New System.Drawing.Size(392, 172)
        Me.TPData.TabIndex = 0
        Me.TPData.Text = "Data"
        '
        'SPVData
        '
        Me.SPVData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPVData.ContentMarginBottom = 0
        Me.SPVData.ContentMarginLeft = 0
        Me.SPVData.ContentMarginRight = 0
        Me.SPVData.ContentMarginTop = 0
        Me.SPVData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVData.DrawBorder = False
        Me.SPVData.GridLineColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVData.Id = "_3AF3475-683B-403F-8BE3-F7A717C82D8"
        Me.SPVData.Indent = 0
        Me.SPVData.Location = New System.Drawing.Point(0, 0)
        Me.SPVData.Name = "SPVData"
        Me.SPVData.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVData.PanelSpacing = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPVData.ShowSplitters = False
        Me.SPVData.Size = New System.Drawing.Size(392, 172)
        Me.SPVData.Skin = Nothing
        Me.SPVData.SmartPanels.Add(Me.SPRowData)
        Me.SPVData.SmartPanels.Add(Me.SPColumnData)
        Me.SPVData.SmartPanels.Add(Me.SPFilterData)
        Me.SPVData.SplitterWidth = 4
        Me.SPVData.TabIndex = 0
        Me.SPVData.Text = "SmartPanelViewer1"
        '
        'SPRowData
        '
        Me.SPRowData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPRowData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPRowData.ContentMarginBottom = 0
        Me.SPRowData.ContentMarginLeft = 0
        Me.SPRowData.ContentMarginRight = 0
        Me.SPRowData.CornerRadius = 0
        Me.SPRowData.CPHeaders.Add(Me.HeaderRowData)
        Me.SPRowData.DrawShadow = False
        Me.SPRowData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPRowData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPRowData.IsMovable = True
        Me.SPRowData.Level = 0
        Me.SPRowData.Location = New System.Drawing.Point(0, 0)
        Me.SPRowData.Name = "SPRowData"
        Me.SPRowData.PanelCaption = ""
        Me.SPRowData.PanelId = "_93301B3-DFA7-4946-B801-73495F36DF8"
        Me.SPRowData.Percent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPRowData.Resizable = True
        Me.SPRowData.ShowCaption = False
        Me.SPRowData.Size = New System.Drawing.Size(128, 172)
        Me.SPRowData.SmartPanelViewer = Me.SPVData
        Me.SPRowData.TabIndex = 0
        '
        'HeaderRowData
        '
        Me.HeaderRowData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderRowData.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderRowData.Bounds = New System.Drawing.Rectangle(0, 0, 128, 21)
        Me.HeaderRowData.Description = ""
        Me.HeaderRowData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderRowData.ForeColor = System.Drawing.Color.Black
        Me.HeaderRowData.Image = Nothing
        Me.HeaderRowData.ImageList = Nothing
        Me.HeaderRowData.IsActive = True
        Me.HeaderRowData.LeftMargin = 3
        Me.HeaderRowData.ShowCloseButton = False
        Me.HeaderRowData.ShowMenuButton = False
        Me.HeaderRowData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.PanelHeader
        Me.HeaderRowData.SuperToolTip = Nothing
        Me.HeaderRowData.Text = "Row Data"
        Me.HeaderRowData.ToolTipText = ""
        '
        'SPColumnData
        '
        Me.SPColumnData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPColumnData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPColumnData.ContentMarginBottom = 0
        Me.SPColumnData.ContentMarginLeft = 0
        Me.SPColumnData.ContentMarginRight = 0
        Me.SPColumnData.CornerRadius = 0
        Me.SPColumnData.CPHeaders.Add(Me.HeaderColumnData)
        Me.SPColumnData.DrawShadow = False
        Me.SPColumnData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPColumnData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPColumnData.IsMovable = True
        Me.SPColumnData.Level = 0
        Me.SPColumnData.Location = New System.Drawing.Point(132, 0)
        Me.SPColumnData.Name = "SPColumnData"
        Me.SPColumnData.PanelCaption = ""
        Me.SPColumnData.PanelId = "_B8D43B8-1AF3-4B3C-A2ED-0C4E376D7F2"
        Me.SPColumnData.Percent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPColumnData.Resizable = True
        Me.SPColumnData.ShowCaption = False
        Me.SPColumnData.Size = New System.Drawing.Size(128, 172)
        Me.SPColumnData.SmartPanelViewer = Me.SPVData
        Me.SPColumnData.TabIndex = 2
        '
        'HeaderColumnData
        '
        Me.HeaderColumnData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderColumnData.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderColumnData.Bounds = New System.Drawing.Rectangle(0, 0, 128, 21)
        Me.HeaderColumnData.Description = ""
        Me.HeaderColumnData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderColumnData.ForeColor = System.Drawing.Color.Black
        Me.HeaderColumnData.Image = Nothing
        Me.HeaderColumnData.ImageList = Nothing
        Me.HeaderColumnData.IsActive = True
        Me.HeaderColumnData.LeftMargin = 3
        Me.HeaderColumnData.ShowCloseButton = False
        Me.HeaderColumnData.ShowMenuButton = False
        Me.HeaderColumnData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.PanelHeader
        Me.HeaderColumnData.SuperToolTip = Nothing
        Me.HeaderColumnData.Text = "Column Data"
        Me.HeaderColumnData.ToolTipText = ""
        '
        'SPFilterData
        '
        Me.SPFilterData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPFilterData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPFilterData.ContentMarginBottom = 0
        Me.SPFilterData.ContentMarginLeft = 0
        Me.SPFilterData.ContentMarginRight = 0
        Me.SPFilterData.CornerRadius = 0
        Me.SPFilterData.CPHeaders.Add(Me.HeaderFilterData)
        Me.SPFilterData.DrawShadow = False
        Me.SPFilterData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPFilterData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPFilterData.IsMovable = True
        Me.SPFilterData.Level = 0
        Me.SPFilterData.Location = New System.Drawing.Point(264, 0)
        Me.SPFilterData.Name = "SPFilterData"
        Me.SPFilterData.PanelCaption = ""
        Me.SPFilterData.PanelId = "_D6ADC5B-3A1B-43FB-BD88-47ECA9A0E6B"
        Me.SPFilterData.Percent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPFilterData.Resizable = True
        Me.SPFilterData.ShowCaption = False
        Me.SPFilterData.Size = New System.Drawing.Size(128, 172)
        Me.SPFilterData.SmartPanelViewer = Me.SPVData
        Me.SPFilterData.TabIndex = 4
        '
        'HeaderFilterData
        '
        Me.HeaderFilterData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderFilterData.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderFilterData.Bounds = New System.Drawing.Rectangle(0, 0, 128, 21)
        Me.HeaderFilterData.Description = ""
        Me.HeaderFilterData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderFilterData.ForeColor = System.Drawing.Color.Black
        Me.HeaderFilterData.Image = Nothing
        Me.HeaderFilterData.ImageList = Nothing
        Me.HeaderFilterData.IsActive = True
        Me.HeaderFilterData.LeftMargin = 3
        Me.HeaderFilterData.ShowCloseButton = False
        Me.HeaderFilterData.ShowMenuButton = False
        Me.HeaderFilterData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.PanelHeader
        Me.HeaderFilterData.SuperToolTip = Nothing
        Me.HeaderFilterData.Text = "Filter Data"
        Me.HeaderFilterData.ToolTipText = ""
        '
        'TPFunctions
        '
        Me.TPFunctions.Controls.Add(Me.SPVFunctions)
        Me.TPFunctions.Location = New System.Drawing.Point(0, 3)
        Me.TPFunctions.Name = "TPFunctions"
        Me.TPFunctions.Size = New System.Drawing.Size(392, 172)
        Me.TPFunctions.TabIndex = 1
        Me.TPFunctions.Text = "Functions"
        '
        'SPVFunctions
        '
        Me.SPVFunctions.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVFunctions.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPVFunctions.ContentMarginBottom = 0
        Me.SPVFunctions.ContentMarginLeft = 0
        Me.SPVFunctions.ContentMarginRight = 0
        Me.SPVFunctions.ContentMarginTop = 0
        Me.SPVFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVFunctions.DrawBorder = False
        Me.SPVFunctions.GridLineColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVFunctions.Id = "_EDE3717-0C87-4AF9-9A5D-448BFD47044"
        Me.SPVFunctions.Indent = 0
        Me.SPVFunctions.Location = New System.Drawing.Point(0, 0)
        Me.SPVFunctions.Name = "SPVFunctions"
        Me.SPVFunctions.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVFunctions.PanelSpacing = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPVFunctions.ShowSplitters = False
        Me.SPVFunctions.Size = New System.Drawing.Size(392, 172)
        Me.SPVFunctions.Skin = Nothing
        Me.SPVFunctions.SmartPanels.Add(Me.SPRowFunctions)
        Me.SPVFunctions.SmartPanels.Add(Me.SPColumnFunctions)
        Me.SPVFunctions.SplitterWidth = 4
        Me.SPVFunctions.TabIndex = 0
        Me.SPVFunctions.Text = "SmartPanelViewer1"
        '
        'SPRowFunctions
        '
        Me.SPRowFunctions.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPRowFunctions.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPRowFunctions.ContentMarginBottom = 0
        Me.SPRowFunctions.ContentMarginLeft = 0
        Me.SPRowFunctions.ContentMarginRight = 0
        Me.SPRowFunctions.CornerRadius = 0
        Me.SPRowFunctions.CPHeaders.Add(Me.HeaderRowFunctions)
        Me.SPRowFunctions.DrawShadow = False
        Me.SPRowFunctions.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPRowFunctions.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPRowFunctions.IsMovable = True
        Me.SPRowFunctions.Level = 0
        Me.SPRowFunctions.Location = New System.Drawing.Point(0, 0)
        Me.SPRowFunctions.Name = "SPRowFunctions"
        Me.SPRowFunctions.PanelCaption = ""
        Me.SPRowFunctions.PanelId = "_5140326-C5E1-49B9-8ADE-98CC2819D6E"
        Me.SPRowFunctions.Percent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPRowFunctions.Resizable = True
        Me.SPRowFunctions.ShowCaption = False
        Me.SPRowFunctions.Size = New System.Drawing.Size(194, 172)
        Me.SPRowFunctions.SmartPanelViewer = Me.SPVFunctions
        Me.SPRowFunctions.TabIndex = 0
        '
        'HeaderRowFunctions
        '
        Me.HeaderRowFunctions.BackColor = System.Drawing.Color.Transparent
        Me.HeaderRowFunctions.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderRowFunctions.Bounds = New System.Drawing.Rectangle(0, 0, 194, 21)
        Me.HeaderRowFunctions.Description = ""
        Me.HeaderRowFunctions.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderRowFunctions.ForeColor = System.Drawing.Color.Black
        Me.HeaderRowFunctions.Image = Nothing
        Me.HeaderRowFunctions.ImageList = Nothing
        Me.HeaderRowFunctions.IsActive = True
        Me.HeaderRowFunctions.LeftMargin = 0
        Me.HeaderRowFunctions.ShowCloseButton = False
        Me.HeaderRowFunctions.ShowMenuButton = False
        Me.HeaderRowFunctions.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.PanelHeader
        Me.HeaderRowFunctions.SuperToolTip = Nothing
        Me.HeaderRowFunctions.Text = "Row Functions"
        Me.HeaderRowFunctions.ToolTipText = ""
        '
        'SPColumnFunctions
        '
        Me.SPColumnFunctions.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPColumnFunctions.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPColumnFunctions.ContentMarginBottom = 0
        Me.SPColumnFunctions.ContentMarginLeft = 0
        Me.SPColumnFunctions.ContentMarginRight = 0
        Me.SPColumnFunctions.CornerRadius = 0
        Me.SPColumnFunctions.CPHeaders.Add(Me.HeaderColumnFunctions)
        Me.SPColumnFunctions.DrawShadow = False
        Me.SPColumnFunctions.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPColumnFunctions.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPColumnFunctions.IsMovable = True
        Me.SPColumnFunctions.Level = 0
        Me.SPColumnFunctions.Location = New System.Drawing.Point(198, 0)
        Me.SPColumnFunctions.Name = "SPColumnFunctions"
        Me.SPColumnFunctions.PanelCaption = ""
        Me.SPColumnFunctions.PanelId = "_7F9CC68-3E0F-4D87-A8F5-BFA9A95339B"
        Me.SPColumnFunctions.Percent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPColumnFunctions.Resizable = True
        Me.SPColumnFunctions.ShowCaption = False
        Me.SPColumnFunctions.Size = New System.Drawing.Size(194, 172)
        Me.SPColumnFunctions.SmartPanelViewer = Me.SPVFunctions
        Me.SPColumnFunctions.TabIndex = 2
        '
        'HeaderColumnFunctions
        '
        Me.HeaderColumnFunctions.BackColor = System.Drawing.Color.Transparent
        Me.HeaderColumnFunctions.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderColumnFunctions.Bounds = New System.Drawing.Rectangle(0, 0, 194, 21)
        Me.HeaderColumnFunctions.Description = ""
        Me.HeaderColumnFunctions.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderColumnFunctions.ForeColor = System.Drawing.Color.Black
        Me.HeaderColumnFunctions.Image = Nothing
        Me.HeaderColumnFunctions.ImageList = Nothing
        Me.HeaderColumnFunctions.IsActive = True
        Me.HeaderColumnFunctions.LeftMargin = 0
        Me.HeaderColumnFunctions.ShowCloseButton = False
        Me.HeaderColumnFunctions.ShowMenuButton = False
        Me.HeaderColumnFunctions.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.PanelHeader
        Me.HeaderColumnFunctions.SuperToolTip = Nothing
        Me.HeaderColumnFunctions.Text = "Column Functions"
        Me.HeaderColumnFunctions.ToolTipText = ""
        '
        'TPSubcube
        '
        Me.TPSubcube.Controls.Add(Me.SPVSubCube)
        Me.TPSubcube.Location = New System.Drawing.Point(0, 3)
        Me.TPSubcube.Name = "TPSubcube"
        Me.TPSubcube.Size = New System.Drawing.Size(392, 172)
        Me.TPSubcube.TabIndex = 3
        Me.TPSubcube.Text = "Subcube"
        '
        'SPVSubCube
        '
        Me.SPVSubCube.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVSubCube.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPVSubCube.ContentMarginBottom = 0
        Me.SPVSubCube.ContentMarginLeft = 0
        Me.SPVSubCube.ContentMarginRight = 0
        Me.SPVSubCube.ContentMarginTop = 0
        Me.SPVSubCube.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVSubCube.DrawBorder = False
        Me.SPVSubCube.GridLineColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVSubCube.Id = "_3CE128F-4DA4-49A8-8742-1978670A59C"
        Me.SPVSubCube.Indent = 0
        Me.SPVSubCube.Location = New System.Drawing.Point(0, 0)
        Me.SPVSubCube.Name = "SPVSubCube"
        Me.SPVSubCube.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVSubCube.PanelSpacing = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPVSubCube.ShowSplitters = False
        Me.SPVSubCube.Size = New System.Drawing.Size(392, 172)
        Me.SPVSubCube.Skin = Nothing
        Me.SPVSubCube.SmartPanels.Add(Me.SPSubCubeRowData)
        Me.SPVSubCube.SmartPanels.Add(Me.SPSubCubeColumnData)
        Me.SPVSubCube.SmartPanels.Add(Me.SPSubCubeFilterData)
        Me.SPVSubCube.SplitterWidth = 4
        Me.SPVSubCube.TabIndex = 0
        Me.SPVSubCube.Text = "SmartPanelViewer1"
        '
        'SPSubCubeRowData
        '
        Me.SPSubCubeRowData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPSubCubeRowData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPSubCubeRowData.ContentMarginBottom = 0
        Me.SPSubCubeRowData.ContentMarginLeft = 0
        Me.SPSubCubeRowData.ContentMarginRight = 0
        Me.SPSubCubeRowData.CornerRadius = 0
        Me.SPSubCubeRowData.CPHeaders.Add(Me.HeaderSubCubeRowData)
        Me.SPSubCubeRowData.DrawShadow = False
        Me.SPSubCubeRowData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPSubCubeRowData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPSubCubeRowData.IsMovable = False
        Me.SPSubCubeRowData.Level = 0
        Me.SPSubCubeRowData.Location = New System.Drawing.Point(0, 0)
        Me.SPSubCubeRowData.Name = "SPSubCubeRowData"
        Me.SPSubCubeRowData.PanelCaption = ""
        Me.SPSubCubeRowData.PanelId = "_91FA0F8-8650-4717-8692-88025FFE2AC"
        Me.SPSubCubeRowData.Percent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPSubCubeRowData.Resizable = True
        Me.SPSubCubeRowData.ShowCaption = False
        Me.SPSubCubeRowData.Size = New System.Drawing.Size(128, 172)
        Me.SPSubCubeRowData.SmartPanelViewer = Me.SPVSubCube
        Me.SPSubCubeRowData.TabIndex = 0
        '
        'HeaderSubCubeRowData
        '
        Me.HeaderSubCubeRowData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderSubCubeRowData.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderSubCubeRowData.Bounds = New System.Drawing.Rectangle(0, 0, 128, 21)
        Me.HeaderSubCubeRowData.Description = ""
        Me.HeaderSubCubeRowData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderSubCubeRowData.ForeColor = System.Drawing.Color.Black
        Me.HeaderSubCubeRowData.Image = Nothing
        Me.HeaderSubCubeRowData.ImageList = Nothing
        Me.HeaderSubCubeRowData.IsActive = True
        Me.HeaderSubCubeRowData.LeftMargin = 0
        Me.HeaderSubCubeRowData.ShowCloseButton = False
        Me.HeaderSubCubeRowData.ShowMenuButton = False
        Me.HeaderSubCubeRowData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.SubCubeHeader
        Me.HeaderSubCubeRowData.SuperToolTip = Nothing
        Me.HeaderSubCubeRowData.Text = "Row Data"
        Me.HeaderSubCubeRowData.ToolTipText = ""
        '
        'SPSubCubeColumnData
        '
        Me.SPSubCubeColumnData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPSubCubeColumnData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPSubCubeColumnData.ContentMarginBottom = 0
        Me.SPSubCubeColumnData.ContentMarginLeft = 0
        Me.SPSubCubeColumnData.ContentMarginRight = 0
        Me.SPSubCubeColumnData.CornerRadius = 0
        Me.SPSubCubeColumnData.CPHeaders.Add(Me.HeaderSubCubeColumnData)
        Me.SPSubCubeColumnData.DrawShadow = False
        Me.SPSubCubeColumnData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPSubCubeColumnData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPSubCubeColumnData.IsMovable = False
        Me.SPSubCubeColumnData.Level = 0
        Me.SPSubCubeColumnData.Location = New System.Drawing.Point(132, 0)
        Me.SPSubCubeColumnData.Name = "SPSubCubeColumnData"
        Me.SPSubCubeColumnData.PanelCaption = ""
        Me.SPSubCubeColumnData.PanelId = "_4604E47-376B-4B7A-8181-B193A5E09BA"
        Me.SPSubCubeColumnData.Percent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPSubCubeColumnData.Resizable = True
        Me.SPSubCubeColumnData.ShowCaption = False
        Me.SPSubCubeColumnData.Size = New System.Drawing.Size(128, 172)
        Me.SPSubCubeColumnData.SmartPanelViewer = Me.SPVSubCube
        Me.SPSubCubeColumnData.TabIndex = 2
        '
        'HeaderSubCubeColumnData
        '
        Me.HeaderSubCubeColumnData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderSubCubeColumnData.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderSubCubeColumnData.Bounds = New System.Drawing.Rectangle(0, 0, 128, 21)
        Me.HeaderSubCubeColumnData.Description = ""
        Me.HeaderSubCubeColumnData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderSubCubeColumnData.ForeColor = System.Drawing.Color.Black
        Me.HeaderSubCubeColumnData.Image = Nothing
        Me.HeaderSubCubeColumnData.ImageList = Nothing
        Me.HeaderSubCubeColumnData.IsActive = True
        Me.HeaderSubCubeColumnData.LeftMargin = 0
        Me.HeaderSubCubeColumnData.ShowCloseButton = False
        Me.HeaderSubCubeColumnData.ShowMenuButton = False
        Me.HeaderSubCubeColumnData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.SubCubeHeader
        Me.HeaderSubCubeColumnData.SuperToolTip = Nothing
        Me.HeaderSubCubeColumnData.Text = "Column Data"
        Me.HeaderSubCubeColumnData.ToolTipText = ""
        '
        'SPSubCubeFilterData
        '
        Me.SPSubCubeFilterData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPSubCubeFilterData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPSubCubeFilterData.ContentMarginBottom = 0
        Me.SPSubCubeFilterData.ContentMarginLeft = 0
        Me.SPSubCubeFilterData.ContentMarginRight = 0
        Me.SPSubCubeFilterData.CornerRadius = 0
        Me.SPSubCubeFilterData.CPHeaders.Add(Me.HeaderSubCubeFilterData)
        Me.SPSubCubeFilterData.DrawShadow = False
        Me.SPSubCubeFilterData.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPSubCubeFilterData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPSubCubeFilterData.IsMovable = False
        Me.SPSubCubeFilterData.Level = 0
        Me.SPSubCubeFilterData.Location = New System.Drawing.Point(264, 0)
        Me.SPSubCubeFilterData.Name = "SPSubCubeFilterData"
        Me.SPSubCubeFilterData.PanelCaption = ""
        Me.SPSubCubeFilterData.PanelId = "_1876B19-306A-4A59-A566-3489A2DA6BE"
        Me.SPSubCubeFilterData.Percent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPSubCubeFilterData.Resizable = True
        Me.SPSubCubeFilterData.ShowCaption = False
        Me.SPSubCubeFilterData.Size = New System.Drawing.Size(128, 172)
        Me.SPSubCubeFilterData.SmartPanelViewer = Me.SPVSubCube
        Me.SPSubCubeFilterData.TabIndex = 4
        '
        'HeaderSubCubeFilterData
        '
        Me.HeaderSubCubeFilterData.BackColor = System.Drawing.Color.Transparent
        Me.HeaderSubCubeFilterData.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderSubCubeFilterData.Bounds = New System.Drawing.Rectangle(0, 0, 128, 21)
        Me.HeaderSubCubeFilterData.Description = ""
        Me.HeaderSubCubeFilterData.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderSubCubeFilterData.ForeColor = System.Drawing.Color.Black
        Me.HeaderSubCubeFilterData.Image = Nothing
        Me.HeaderSubCubeFilterData.ImageList = Nothing
        Me.HeaderSubCubeFilterData.IsActive = True
        Me.HeaderSubCubeFilterData.LeftMargin = 0
        Me.HeaderSubCubeFilterData.ShowCloseButton = False
        Me.HeaderSubCubeFilterData.ShowMenuButton = False
        Me.HeaderSubCubeFilterData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.SubCubeHeader
        Me.HeaderSubCubeFilterData.SuperToolTip = Nothing
        Me.HeaderSubCubeFilterData.Text = "Filter Data"
        Me.HeaderSubCubeFilterData.ToolTipText = ""
        '
        'TPMDX
        '
        Me.TPMDX.Controls.Add(Me.SPMdxEditor)
        Me.TPMDX.Location = New System.Drawing.Point(0, 3)
        Me.TPMDX.Name = "TPMDX"
        Me.TPMDX.Size = New System.Drawing.Size(392, 172)
        Me.TPMDX.TabIndex = 2
        Me.TPMDX.Text = "MDX"
        '
        'SPMdxEditor
        '
        Me.SPMdxEditor.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPMdxEditor.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPMdxEditor.ContentMarginBottom = 0
        Me.SPMdxEditor.ContentMarginLeft = 0
        Me.SPMdxEditor.ContentMarginRight = 0
        Me.SPMdxEditor.Controls.Add(Me.MdxEditor)
        Me.SPMdxEditor.CornerRadius = 0
        Me.SPMdxEditor.CPHeaders.Add(Me.HeaderMdxEditor)
        Me.SPMdxEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPMdxEditor.DrawShadow = False
        Me.SPMdxEditor.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPMdxEditor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPMdxEditor.IsMovable = True
        Me.SPMdxEditor.Level = 0
        Me.SPMdxEditor.Location = New System.Drawing.Point(0, 0)
        Me.SPMdxEditor.Name = "SPMdxEditor"
        Me.SPMdxEditor.PanelCaption = ""
        Me.SPMdxEditor.PanelId = "_F934CC9-09D7-4895-A7C2-E009E571CCD"
        Me.SPMdxEditor.Percent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPMdxEditor.Resizable = True
        Me.SPMdxEditor.ShowCaption = False
        Me.SPMdxEditor.Size = New System.Drawing.Size(392, 172)
        Me.SPMdxEditor.SmartPanelViewer = Nothing
        Me.SPMdxEditor.TabIndex = 0
        '
        'MdxEditor
        '
        Me.MdxEditor.BackColor = System.Drawing.Color.White
        Me.MdxEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.MdxEditor.Cursor = System.Windows.Forms.Cursors.Default
        Me.MdxEditor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MdxEditor.Location = New System.Drawing.Point(0, 21)
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.Size = New System.Drawing.Size(392, 151)
        Me.MdxEditor.TabIndex = 1
        Me.MdxEditor.Text = ""
        '
        'HeaderMdxEditor
        '
        Me.HeaderMdxEditor.BackColor = System.Drawing.Color.Transparent
        Me.HeaderMdxEditor.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderMdxEditor.Bounds = New System.Drawing.Rectangle(0, 0, 392, 21)
        Me.HeaderMdxEditor.Description = ""
        Me.HeaderMdxEditor.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.HeaderMdxEditor.ForeColor = System.Drawing.Color.Black
        Me.HeaderMdxEditor.Image = Nothing
        Me.HeaderMdxEditor.ImageList = Nothing
        Me.HeaderMdxEditor.IsActive = True
        Me.HeaderMdxEditor.LeftMargin = 0
        Me.HeaderMdxEditor.ShowCloseButton = False
        Me.HeaderMdxEditor.ShowMenuButton = False
        Me.HeaderMdxEditor.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.PanelHeader
        Me.HeaderMdxEditor.SuperToolTip = Nothing
        Me.HeaderMdxEditor.Text = "MDX command"
        Me.HeaderMdxEditor.ToolTipText = ""
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabMain.Controls.Add(Me.C1DockingTabPage1)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(200, 152)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.ShowTabs = False
        Me.TabMain.Size = New System.Drawing.Size(392, 319)
        Me.TabMain.TabIndex = 8
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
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
        Me.SPTable.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPTable.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPTable.ContentMarginBottom = 0
        Me.SPTable.ContentMarginLeft = 0
        Me.SPTable.ContentMarginRight = 0
        Me.SPTable.CornerRadius = 0
        Me.SPTable.CPHeaders.Add(Me.HeaderTable)
        Me.SPTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPTable.DrawShadow = False
        Me.SPTable.EdgeColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPTable.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPTable.IsMovable = True
        Me.SPTable.Level = 0
        Me.SPTable.Location = New System.Drawing.Point(0, 0)
        Me.SPTable.Name = "SPTable"
        Me.SPTable.PanelCaption = ""
        Me.SPTable.PanelId = "_DD929FF-5DF7-4898-B92E-332686661A4"
        Me.SPTable.Percent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPTable.Resizable = True
        Me.SPTable.ShowCaption = False
        Me.SPTable.Size = New System.Drawing.Size(392, 318)
        Me.SPTable.SmartPanelViewer = Nothing
        Me.SPTable.TabIndex = 1
        '
        'HeaderTable
        '
        Me.HeaderTable.BackColor = System.Drawing.SystemColors.Window
        Me.HeaderTable.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderTable.Bounds = New System.Drawing.Rectangle(0, 0, 392, 21)
        Me.HeaderTable.Description = ""
        Me.HeaderTable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HeaderTable.ForeColor = System.Drawing.Color.Black
        Me.HeaderTable.Image = Nothing
        Me.HeaderTable.ImageList = Nothing
        Me.HeaderTable.IsActive = True
        Me.HeaderTable.LeftMargin = 3
        Me.HeaderTable.ShowCloseButton = False
        Me.HeaderTable.ShowMenuButton = False
        Me.HeaderTable.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.PanelHeader
        Me.HeaderTable.SuperToolTip = Nothing
        Me.HeaderTable.Text = "Preview"
        Me.HeaderTable.ToolTipText = ""
        '
        'CommandDockRight
        '
        Me.CommandDockRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.CommandDockRight.Id = 4
        Me.CommandDockRight.Location = New System.Drawing.Point(592, 152)
        Me.CommandDockRight.Name = "CommandDockRight"
        Me.CommandDockRight.Size = New System.Drawing.Size(200, 519)
        '
        'OlapReportBuilder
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
        Me.Name = "OlapReportBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OLAP Report Builder"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockLeft.ResumeLayout(False)
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLeft.ResumeLayout(False)
        Me.SPCubeDimensions.ResumeLayout(False)
        CType(Me.CommandDockBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockBottom.ResumeLayout(False)
        CType(Me.TabBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBottom.ResumeLayout(False)
        Me.TPData.ResumeLayout(False)
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVData.ResumeLayout(False)
        Me.TPFunctions.ResumeLayout(False)
        CType(Me.SPVFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVFunctions.ResumeLayout(False)
        Me.TPSubcube.ResumeLayout(False)
        CType(Me.SPVSubCube, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVSubCube.ResumeLayout(False)
        Me.TPMDX.ResumeLayout(False)
        Me.SPMdxEditor.ResumeLayout(False)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
