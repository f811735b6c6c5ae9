Option Strict Off
Option Explicit On

Namespace Win.OLAP.Source
Partial Class DialogPivotCalculatedMember
	Inherits C1.Win.C1Ribbon.C1RibbonForm

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.MenuFIle = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuFileGenerate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSaveLocalrepository = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuSavetoServer = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.TemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSimpleSum = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSimpleDifference = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSimpleDifferenceInPercent = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSimpleRatio = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSimpleMarkup = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSimpleProduct = New System.Windows.Forms.ToolStripMenuItem
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.C1CommandDock1 = New C1.Win.C1Command.C1CommandDock
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab
        Me.CPPageDimensions = New C1.Win.C1Command.C1DockingTabPage
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage
        Me.PageFunctions = New Cydalio.Win.Controls.CPTabPage
        Me.TabMain = New C1.Win.C1Command.C1DockingTab
        Me.TPMain = New C1.Win.C1Command.C1DockingTabPage
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.GroupGeneral = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblParent = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxParentMember = New C1.Win.C1InputPanel.InputTextBox
        Me.ButtonChange = New C1.Win.C1InputPanel.InputButton
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
        Me.lblName = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxMemberName = New C1.Win.C1InputPanel.InputTextBox
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator
        Me.lblFormat = New C1.Win.C1InputPanel.InputLabel
        Me.cboFormatString = New C1.Win.C1InputPanel.InputComboBox
        Me.InputOption1 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption2 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption3 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption4 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption5 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption6 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption7 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption8 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption9 = New C1.Win.C1InputPanel.InputOption
        Me.ButtonSelectFormat = New C1.Win.C1InputPanel.InputButton
        Me.InputLabel4 = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSolveOrder = New C1.Win.C1InputPanel.InputNumericBox
        Me.ChkVisible = New C1.Win.C1InputPanel.InputCheckBox
        Me.GroupFormula = New C1.Win.C1InputPanel.InputGroupHeader
        Me.MainMenu.SuspendLayout()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDock1.SuspendLayout()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLeft.SuspendLayout()
        Me.CPPageDimensions.SuspendLayout()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.TPMain.SuspendLayout()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFIle, Me.TemplateToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(643, 24)
        Me.MainMenu.TabIndex = 8
        Me.MainMenu.Text = "MenuStrip1"
        '
        'MenuFIle
        '
        Me.MenuFIle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFileGenerate, Me.ToolStripSeparator1, Me.MenuFileSave, Me.ToolStripSeparator3, Me.MenuFileExit})
        Me.MenuFIle.Name = "MenuFIle"
        Me.MenuFIle.Size = New System.Drawing.Size(35, 20)
        Me.MenuFIle.Text = "File"
        '
        'MenuFileGenerate
        '
        Me.MenuFileGenerate.Name = "MenuFileGenerate"
        Me.MenuFileGenerate.Size = New System.Drawing.Size(131, 22)
        Me.MenuFileGenerate.Text = "Generate..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(128, 6)
        '
        'MenuFileSave
        '
        Me.MenuFileSave.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSaveLocalrepository, Me.ToolStripSeparator2, Me.MenuSavetoServer})
        Me.MenuFileSave.Name = "MenuFileSave"
        Me.MenuFileSave.Size = New System.Drawing.Size(131, 22)
        Me.MenuFileSave.Text = "Save..."
        '
        'MenuSaveLocalrepository
        '
        Me.MenuSaveLocalrepository.Name = "MenuSaveLocalrepository"
        Me.MenuSaveLocalrepository.Size = New System.Drawing.Size(152, 22)
        Me.MenuSaveLocalrepository.Text = "My repository..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'MenuSavetoServer
        '
        Me.MenuSavetoServer.Enabled = False
        Me.MenuSavetoServer.Name = "MenuSavetoServer"
        Me.MenuSavetoServer.Size = New System.Drawing.Size(152, 22)
        Me.MenuSavetoServer.Text = "Server..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(128, 6)
        '
        'MenuFileExit
        '
        Me.MenuFileExit.Name = "MenuFileExit"
        Me.MenuFileExit.Size = New System.Drawing.Size(131, 22)
        Me.MenuFileExit.Text = "Exit"
        '
        'TemplateToolStripMenuItem
        '
        Me.TemplateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSimpleSum, Me.MenuSimpleDifference, Me.MenuSimpleDifferenceInPercent, Me.MenuSimpleRatio, Me.MenuSimpleMarkup, Me.MenuSimpleProduct})
        Me.TemplateToolStripMenuItem.Name = "TemplateToolStripMenuItem"
        Me.TemplateToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
        Me.TemplateToolStripMenuItem.Text = "Simple"
        '
        'MenuSimpleSum
        '
        Me.MenuSimpleSum.Name = "MenuSimpleSum"
        Me.MenuSimpleSum.Size = New System.Drawing.Size(177, 22)
        Me.MenuSimpleSum.Text = "Sum"
        '
        'MenuSimpleDifference
        '
        Me.MenuSimpleDifference.Name = "MenuSimpleDifference"
        Me.MenuSimpleDifference.Size = New System.Drawing.Size(177, 22)
        Me.MenuSimpleDifference.Text = "Difference"
        '
        'MenuSimpleDifferenceInPercent
        '
        Me.MenuSimpleDifferenceInPercent.Name = "MenuSimpleDifferenceInPercent"
        Me.MenuSimpleDifferenceInPercent.Size = New System.Drawing.Size(177, 22)
        Me.MenuSimpleDifferenceInPercent.Text = "Difference In Percent"
        '
        'MenuSimpleRatio
        '
        Me.MenuSimpleRatio.Name = "MenuSimpleRatio"
        Me.MenuSimpleRatio.Size = New System.Drawing.Size(177, 22)
        Me.MenuSimpleRatio.Text = "Ratio"
        '
        'MenuSimpleMarkup
        '
        Me.MenuSimpleMarkup.Name = "MenuSimpleMarkup"
        Me.MenuSimpleMarkup.Size = New System.Drawing.Size(177, 22)
        Me.MenuSimpleMarkup.Text = "Markup"
        '
        'MenuSimpleProduct
        '
        Me.MenuSimpleProduct.Name = "MenuSimpleProduct"
        Me.MenuSimpleProduct.Size = New System.Drawing.Size(177, 22)
        Me.MenuSimpleProduct.Text = "Product"
        '
        'CVSTatusBar
        '
        Me.CVSTatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 522)
        Me.CVSTatusBar.Name = "CVSTatusBar"
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.CVSTatusBar.Size = New System.Drawing.Size(643, 23)
        Me.CVSTatusBar.Text = "StatusStrip1"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Text = "Help"
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'SBPanelStatus
        '
        Me.SBPanelStatus.Name = "SBPanelStatus"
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
        'C1CommandDock1
        '
        Me.C1CommandDock1.Controls.Add(Me.TabLeft)
        Me.C1CommandDock1.Dock = System.Windows.Forms.DockStyle.Left
        Me.C1CommandDock1.Id = 1
        Me.C1CommandDock1.Location = New System.Drawing.Point(0, 24)
        Me.C1CommandDock1.Name = "C1CommandDock1"
        Me.C1CommandDock1.Size = New System.Drawing.Size(200, 498)
        '
        'TabLeft
        '
        Me.TabLeft.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabLeft.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabLeft.CanAutoHide = True
        Me.TabLeft.CanMoveTabs = True
        Me.TabLeft.Controls.Add(Me.CPPageDimensions)
        Me.TabLeft.Location = New System.Drawing.Point(0, 0)
        Me.TabLeft.Name = "TabLeft"
        Me.TabLeft.ShowSingleTab = False
        Me.TabLeft.Size = New System.Drawing.Size(200, 498)
        Me.TabLeft.TabIndex = 0
        Me.TabLeft.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabLeft.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        '
        'CPPageDimensions
        '
        Me.CPPageDimensions.CaptionText = "Cube Objects"
        Me.CPPageDimensions.Controls.Add(Me.TabCubeObjects)
        Me.CPPageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.CPPageDimensions.Name = "CPPageDimensions"
        Me.CPPageDimensions.Size = New System.Drawing.Size(197, 497)
        Me.CPPageDimensions.TabIndex = 0
        Me.CPPageDimensions.Text = "Objects"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabCubeObjects.BoldSelected = True
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.ControlBottomOffset = 0
        Me.TabCubeObjects.ControlLeftOffset = 0
        Me.TabCubeObjects.ControlRightOffset = 0
        Me.TabCubeObjects.ControlTopOffset = 0
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Controls.Add(Me.PageFunctions)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DragFromControl = False
        Me.TabCubeObjects.FlatBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabCubeObjects.FlatTabs = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.ForeColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabCubeObjects.HeaderBackColor = System.Drawing.Color.White
        Me.TabCubeObjects.HotTextColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabCubeObjects.HoverSelect = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.TabCubeObjects.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.PositionTop = False
        Me.TabCubeObjects.RoundedTabs = True
        Me.TabCubeObjects.SelectedPageIndex = 0
        Me.TabCubeObjects.SelectedTabPage = Me.PageDimensions
        Me.TabCubeObjects.ShrinkPagesToFit = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 497)
        Me.TabCubeObjects.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Gradient
        Me.TabCubeObjects.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.White
        Me.TabCubeObjects.TabBorderColor = System.Drawing.Color.Gray
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2007
        Me.TabCubeObjects.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabCubeObjects.TextInactiveColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageDimensions.BorderColor = System.Drawing.Color.Transparent
        Me.PageDimensions.ButtonColor = System.Drawing.Color.Transparent
        Me.PageDimensions.Control = Nothing
        Me.PageDimensions.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Icon = Nothing
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 403)
        Me.PageDimensions.StartFocus = Nothing
        Me.PageDimensions.TabIndex = 0
        Me.PageDimensions.Title = "Dimensions"
        Me.PageDimensions.ToolTip = ""
        '
        'PageMeasures
        '
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageMeasures.BorderColor = System.Drawing.Color.Transparent
        Me.PageMeasures.ButtonColor = System.Drawing.Color.Transparent
        Me.PageMeasures.Control = Nothing
        Me.PageMeasures.HeaderRectangle = New System.Drawing.Rectangle(1, 427, 195, 23)
        Me.PageMeasures.Icon = Nothing
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 403)
        Me.PageMeasures.StartFocus = Nothing
        Me.PageMeasures.TabIndex = 1
        Me.PageMeasures.Title = "Measures"
        Me.PageMeasures.ToolTip = ""
        '
        'PageSets
        '
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageSets.BorderColor = System.Drawing.Color.Transparent
        Me.PageSets.ButtonColor = System.Drawing.Color.Transparent
        Me.PageSets.Control = Nothing
        Me.PageSets.HeaderRectangle = New System.Drawing.Rectangle(1, 450, 195, 23)
        Me.PageSets.Icon = Nothing
        Me.PageSets.Image = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 403)
        Me.PageSets.StartFocus = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Title = "Sets"
        Me.PageSets.ToolTip = ""
        '
        'PageFunctions
        '
        Me.PageFunctions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageFunctions.BorderColor = System.Drawing.Color.Transparent
        Me.PageFunctions.ButtonColor = System.Drawing.Color.Transparent
        Me.PageFunctions.Control = Nothing
        Me.PageFunctions.HeaderRectangle = New System.Drawing.Rectangle(1, 473, 195, 23)
        Me.PageFunctions.Icon = Nothing
        Me.PageFunctions.Image = Nothing
        Me.PageFunctions.Location = New System.Drawing.Point(0, 0)
        Me.PageFunctions.Name = "PageFunctions"
        Me.PageFunctions.Selected = False
        Me.PageFunctions.Size = New System.Drawing.Size(195, 403)
        Me.PageFunctions.StartFocus = Nothing
        Me.PageFunctions.TabIndex = 3
        Me.PageFunctions.Title = "MDX Functions"
        Me.PageFunctions.ToolTip = ""
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabMain.Controls.Add(Me.TPMain)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(200, 24)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.ShowTabs = False
        Me.TabMain.Size = New System.Drawing.Size(443, 498)
        Me.TabMain.TabIndex = 12
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        '
        'TPMain
        '
        Me.TPMain.Controls.Add(Me.MdxEditor)
        Me.TPMain.Controls.Add(Me.C1InputPanel1)
        Me.TPMain.Location = New System.Drawing.Point(1, 1)
        Me.TPMain.Name = "TPMain"
        Me.TPMain.Size = New System.Drawing.Size(441, 496)
        Me.TPMain.TabIndex = 0
        Me.TPMain.Text = "Page1"
        '
        'MdxEditor
        '
        Me.MdxEditor.AcceptsTab = True
        Me.MdxEditor.AutoIndent = True
        Me.MdxEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MdxEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MdxEditor.Location = New System.Drawing.Point(0, 149)
        Me.MdxEditor.MdxCommand = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.Outlining = True
        Me.MdxEditor.IsReadOnly = False
        Me.MdxEditor.ShowEOLMarkers = False
        Me.MdxEditor.ShowGutter = True
        Me.MdxEditor.ShowLineNumbers = True
        Me.MdxEditor.ShowSelectionMargin = True
        Me.MdxEditor.Size = New System.Drawing.Size(441, 347)
        Me.MdxEditor.TabIndex = 82
        Me.MdxEditor.UndoLimit = -1
        '
        'C1InputPanel1
        '
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1InputPanel1.Items.Add(Me.GroupGeneral)
        Me.C1InputPanel1.Items.Add(Me.lblParent)
        Me.C1InputPanel1.Items.Add(Me.TextBoxParentMember)
        Me.C1InputPanel1.Items.Add(Me.ButtonChange)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
        Me.C1InputPanel1.Items.Add(Me.lblName)
        Me.C1InputPanel1.Items.Add(Me.TextBoxMemberName)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator2)
        Me.C1InputPanel1.Items.Add(Me.lblFormat)
        Me.C1InputPanel1.Items.Add(Me.cboFormatString)
        Me.C1InputPanel1.Items.Add(Me.ButtonSelectFormat)
        Me.C1InputPanel1.Items.Add(Me.InputLabel4)
        Me.C1InputPanel1.Items.Add(Me.NUDSolveOrder)
        Me.C1InputPanel1.Items.Add(Me.ChkVisible)
        Me.C1InputPanel1.Items.Add(Me.GroupFormula)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(441, 149)
        Me.C1InputPanel1.TabIndex = 86
        '
        'GroupGeneral
        '
        Me.GroupGeneral.Name = "GroupGeneral"
        Me.GroupGeneral.Text = "General"
        '
        'lblParent
        '
        Me.lblParent.Name = "lblParent"
        Me.lblParent.Text = "Parent"
        Me.lblParent.Width = 40
        '
        'TextBoxParentMember
        '
        Me.TextBoxParentMember.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TextBoxParentMember.Name = "TextBoxParentMember"
        Me.TextBoxParentMember.ReadOnly = True
        Me.TextBoxParentMember.Width = 300
        '
        'ButtonChange
        '
        Me.ButtonChange.Name = "ButtonChange"
        Me.ButtonChange.Text = "Change..."
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Width = 400
        '
        'lblName
        '
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "Name"
        Me.lblName.Width = 40
        '
        'TextBoxMemberName
        '
        Me.TextBoxMemberName.Name = "TextBoxMemberName"
        Me.TextBoxMemberName.Width = 300
        '
        'InputSeparator2
        '
        Me.InputSeparator2.Name = "InputSeparator2"
        Me.InputSeparator2.Width = 400
        '
        'lblFormat
        '
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Text = "Format"
        Me.lblFormat.Width = 40
        '
        'cboFormatString
        '
        Me.cboFormatString.Break = C1.Win.C1InputPanel.BreakType.None
        Me.cboFormatString.Items.Add(Me.InputOption1)
        Me.cboFormatString.Items.Add(Me.InputOption2)
        Me.cboFormatString.Items.Add(Me.InputOption3)
        Me.cboFormatString.Items.Add(Me.InputOption4)
        Me.cboFormatString.Items.Add(Me.InputOption5)
        Me.cboFormatString.Items.Add(Me.InputOption6)
        Me.cboFormatString.Items.Add(Me.InputOption7)
        Me.cboFormatString.Items.Add(Me.InputOption8)
        Me.cboFormatString.Items.Add(Me.InputOption9)
        Me.cboFormatString.Name = "cboFormatString"
        Me.cboFormatString.Width = 150
        '
        'InputOption1
        '
        Me.InputOption1.Name = "InputOption1"
        Me.InputOption1.Text = "#"
        '
        'InputOption2
        '
        Me.InputOption2.Name = "InputOption2"
        Me.InputOption2.Text = "#,#"
        '
        'InputOption3
        '
        Me.InputOption3.Name = "InputOption3"
        Me.InputOption3.Text = "#,#.0"
        '
        'InputOption4
        '
        Me.InputOption4.Name = "InputOption4"
        Me.InputOption4.Text = "#,#.00"
        '
        'InputOption5
        '
        Me.InputOption5.Name = "InputOption5"
        Me.InputOption5.Text = "Standard"
        '
        'InputOption6
        '
        Me.InputOption6.Name = "InputOption6"
        Me.InputOption6.Text = "Currency"
        '
        'InputOption7
        '
        Me.InputOption7.Name = "InputOption7"
        Me.InputOption7.Text = "Short Date"
        '
        'InputOption8
        '
        Me.InputOption8.Name = "InputOption8"
        Me.InputOption8.Text = "Short Time"
        '
        'InputOption9
        '
        Me.InputOption9.Name = "InputOption9"
        Me.InputOption9.Text = "Percent"
        '
        'ButtonSelectFormat
        '
        Me.ButtonSelectFormat.Break = C1.Win.C1InputPanel.BreakType.None
        Me.ButtonSelectFormat.Name = "ButtonSelectFormat"
        Me.ButtonSelectFormat.Text = "..."
        '
        'InputLabel4
        '
        Me.InputLabel4.Name = "InputLabel4"
        Me.InputLabel4.Text = "Solve Order"
        '
        'NUDSolveOrder
        '
        Me.NUDSolveOrder.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDSolveOrder.Name = "NUDSolveOrder"
        Me.NUDSolveOrder.Width = 60
        '
        'ChkVisible
        '
        Me.ChkVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkVisible.Name = "ChkVisible"
        Me.ChkVisible.Text = "Visible"
        '
        'GroupFormula
        '
        Me.GroupFormula.Name = "GroupFormula"
        Me.GroupFormula.Text = "Formula (MDX)"
        '
        'DialogPivotCalculatedMember
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(643, 545)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.C1CommandDock1)
        Me.Controls.Add(Me.CVSTatusBar)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogPivotCalculatedMember"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calculated Member"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDock1.ResumeLayout(False)
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLeft.ResumeLayout(False)
        Me.CPPageDimensions.ResumeLayout(False)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.TPMain.ResumeLayout(False)
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
End Class
End Namespace
