Partial Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PowerDAXEditor))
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
        Me.RGShow = New C1.Win.C1Ribbon.RibbonGroup()
        Me.chkLineNumbers = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.chkEolMarkers = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.chkMatchingBracket = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.RibbonSeparator10 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.chkIconbar = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.RGClipboard = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBPaste = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBCut = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBCopy = New C1.Win.C1Ribbon.RibbonButton()
        Me.RTEdit = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGEdit = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBUndo = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBRedo = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator9 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RNMGoto = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RGFindReplace = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonToolBar1 = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.txtFind = New C1.Win.C1Ribbon.RibbonTextBox()
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBFind = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator11 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.chkMatchWord = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.chkMatchCase = New C1.Win.C1Ribbon.RibbonCheckBox()
        Me.RibbonToolBar2 = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.txtReplace = New C1.Win.C1Ribbon.RibbonTextBox()
        Me.RibbonSeparator8 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBReplace = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBReplaceAll = New C1.Win.C1Ribbon.RibbonButton()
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
        Me.PageCubeObjects = New C1.Win.C1Command.C1DockingTabPage()
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl()
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage()
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage()
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage()
        Me.PageFunctions = New C1.Win.C1Command.C1DockingTabPage()
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock()
        Me.TabBottom = New C1.Win.C1Command.C1DockingTab()
        Me.TPData = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPVData = New Cydalio.Win.Controls.SmartPanelViewer()
        Me.SPTable = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeader1 = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPMdx = New Cydalio.Win.Controls.SmartPanel()
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor()
        Me.CPHeader2 = New Cydalio.Win.Controls.CPHeader(Me.components)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockLeft.SuspendLayout()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLeft.SuspendLayout()
        Me.PageCubeObjects.SuspendLayout()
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
        Me.C1Ribbon1.Tabs.Add(Me.RTEdit)
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Text = "Design"
        Me.RibbonApplicationMenu1.Visible = False
        Me.RibbonApplicationMenu1.WordWrap = True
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
        Me.RibbonTab1.Groups.Add(Me.RGShow)
        Me.RibbonTab1.Groups.Add(Me.RGClipboard)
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
        'RGShow
        '
        Me.RGShow.Items.Add(Me.chkLineNumbers)
        Me.RGShow.Items.Add(Me.chkEolMarkers)
        Me.RGShow.Items.Add(Me.chkMatchingBracket)
        Me.RGShow.Items.Add(Me.RibbonSeparator10)
        Me.RGShow.Items.Add(Me.chkIconbar)
        Me.RGShow.Name = "RGShow"
        Me.RGShow.Text = "Show"
        '
        'chkLineNumbers
        '
        Me.chkLineNumbers.Name = "chkLineNumbers"
        Me.chkLineNumbers.Text = "Line numbers"
        '
        'chkEolMarkers
        '
        Me.chkEolMarkers.Checked = True
        Me.chkEolMarkers.Name = "chkEolMarkers"
        Me.chkEolMarkers.Text = "EOL markers"
        '
        'chkMatchingBracket
        '
        Me.chkMatchingBracket.Checked = True
        Me.chkMatchingBracket.Name = "chkMatchingBracket"
        Me.chkMatchingBracket.Text = "Matching bracket"
        '
        'RibbonSeparator10
        '
        Me.RibbonSeparator10.Name = "RibbonSeparator10"
        '
        'chkIconbar
        '
        Me.chkIconbar.Name = "chkIconbar"
        Me.chkIconbar.Text = "Icon bar"
        '
        'RGClipboard
        '
        Me.RGClipboard.Items.Add(Me.RBPaste)
        Me.RGClipboard.Items.Add(Me.RBCut)
        Me.RGClipboard.Items.Add(Me.RBCopy)
        Me.RGClipboard.Name = "RGClipboard"
        Me.RGClipboard.Text = "Clipboard"
        '
        'RBPaste
        '
        Me.RBPaste.Enabled = False
        Me.RBPaste.LargeImage = CType(resources.GetObject("RBPaste.LargeImage"), System.Drawing.Image)
        Me.RBPaste.Name = "RBPaste"
        Me.RBPaste.SmallImage = CType(resources.GetObject("RBPaste.SmallImage"), System.Drawing.Image)
        Me.RBPaste.Text = "Paste"
        '
        'RBCut
        '
        Me.RBCut.Enabled = False
        Me.RBCut.Name = "RBCut"
        Me.RBCut.SmallImage = CType(resources.GetObject("RBCut.SmallImage"), System.Drawing.Image)
        Me.RBCut.Text = "Cut"
        '
        'RBCopy
        '
        Me.RBCopy.Enabled = False
        Me.RBCopy.Name = "RBCopy"
        Me.RBCopy.SmallImage = CType(resources.GetObject("RBCopy.SmallImage"), System.Drawing.Image)
        Me.RBCopy.Text = "Copy"
        '
        'RTEdit
        '
        Me.RTEdit.Groups.Add(Me.RGEdit)
        Me.RTEdit.Groups.Add(Me.RGFindReplace)
        Me.RTEdit.Name = "RTEdit"
        Me.RTEdit.Text = "Edit"
        '
        'RGEdit
        '
        Me.RGEdit.Items.Add(Me.RBUndo)
        Me.RGEdit.Items.Add(Me.RBRedo)
        Me.RGEdit.Items.Add(Me.RibbonSeparator9)
        Me.RGEdit.Items.Add(Me.RNMGoto)
        Me.RGEdit.Name = "RGEdit"
        Me.RGEdit.Text = "Edit"
        '
        'RBUndo
        '
        Me.RBUndo.Enabled = False
        Me.RBUndo.Name = "RBUndo"
        Me.RBUndo.SmallImage = CType(resources.GetObject("RBUndo.SmallImage"), System.Drawing.Image)
        Me.RBUndo.Text = "Undo"
        '
        'RBRedo
        '
        Me.RBRedo.Enabled = False
        Me.RBRedo.Name = "RBRedo"
        Me.RBRedo.SmallImage = CType(resources.GetObject("RBRedo.SmallImage"), System.Drawing.Image)
        Me.RBRedo.Text = "Redo"
        '
        'RibbonSeparator9
        '
        Me.RibbonSeparator9.Name = "RibbonSeparator9"
        '
        'RNMGoto
        '
        Me.RNMGoto.Label = "Goto Line"
        Me.RNMGoto.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.RNMGoto.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RNMGoto.Name = "RNMGoto"
        '
        'RGFindReplace
        '
        Me.RGFindReplace.Items.Add(Me.RibbonToolBar1)
        Me.RGFindReplace.Items.Add(Me.RibbonToolBar2)
        Me.RGFindReplace.Name = "RGFindReplace"
        Me.RGFindReplace.Text = "Find/replace"
        '
        'RibbonToolBar1
        '
        Me.RibbonToolBar1.Items.Add(Me.txtFind)
        Me.RibbonToolBar1.Items.Add(Me.RibbonSeparator7)
        Me.RibbonToolBar1.Items.Add(Me.RBFind)
        Me.RibbonToolBar1.Items.Add(Me.RibbonSeparator11)
        Me.RibbonToolBar1.Items.Add(Me.chkMatchWord)
        Me.RibbonToolBar1.Items.Add(Me.chkMatchCase)
        Me.RibbonToolBar1.Name = "RibbonToolBar1"
        '
        'txtFind
        '
        Me.txtFind.Name = "txtFind"
        Me.txtFind.TextAreaWidth = 200
        '
        'RibbonSeparator7
        '
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
        '
        'RBFind
        '
        Me.RBFind.Name = "RBFind"
        Me.RBFind.SmallImage = CType(resources.GetObject("RBFind.SmallImage"), System.Drawing.Image)
        Me.RBFind.Text = "Find"
        '
        'RibbonSeparator11
        '
        Me.RibbonSeparator11.Name = "RibbonSeparator11"
        '
        'chkMatchWord
        '
        Me.chkMatchWord.Name = "chkMatchWord"
        Me.chkMatchWord.Text = "Whole word"
        '
        'chkMatchCase
        '
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Text = "Match case"
        '
        'RibbonToolBar2
        '
        Me.RibbonToolBar2.Items.Add(Me.txtReplace)
        Me.RibbonToolBar2.Items.Add(Me.RibbonSeparator8)
        Me.RibbonToolBar2.Items.Add(Me.RBReplace)
        Me.RibbonToolBar2.Items.Add(Me.RBReplaceAll)
        Me.RibbonToolBar2.Name = "RibbonToolBar2"
        '
        'txtReplace
        '
        Me.txtReplace.Name = "txtReplace"
        Me.txtReplace.TextAreaWidth = 200
        '
        'RibbonSeparator8
        '
        Me.RibbonSeparator8.Name = "RibbonSeparator8"
        '
        'RBReplace
        '
        Me.RBReplace.Name = "RBReplace"
        Me.RBReplace.SmallImage = CType(resources.GetObject("RBReplace.SmallImage"), System.Drawing.Image)
        Me.RBReplace.Text = "Replace"
        '
        'RBReplaceAll
        '
        Me.RBReplaceAll.Name = "RBReplaceAll"
        Me.RBReplaceAll.Text = "Replace all"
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
        Me.SBPanelStatus.Text = String.Empty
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
        Me.TabLeft.Controls.Add(Me.PageCubeObjects)
        Me.TabLeft.Controls.Add(Me.PageFunctions)
        Me.TabLeft.Location = New System.Drawing.Point(0, 0)
        Me.TabLeft.Name = "TabLeft"
        Me.TabLeft.ShowCaption = True
        Me.TabLeft.Size = New System.Drawing.Size(200, 519)
        Me.TabLeft.TabIndex = 0
        Me.TabLeft.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabLeft.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
        '
        'PageCubeObjects
        '
        Me.PageCubeObjects.CaptionText = "Cube Objects"
        Me.PageCubeObjects.CaptionVisible = True
        Me.PageCubeObjects.Controls.Add(Me.TabCubeObjects)
        Me.PageCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.PageCubeObjects.Name = "PageCubeObjects"
        Me.PageCubeObjects.Size = New System.Drawing.Size(197, 494)
        Me.PageCubeObjects.TabIndex = 0
        Me.PageCubeObjects.Text = "Objects"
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
        Me.TabCubeObjects.CPTabPages.Add(Me.PageDimensions)
        Me.TabCubeObjects.CPTabPages.Add(Me.PageMeasures)
        Me.TabCubeObjects.CPTabPages.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DragFromControl = False
        Me.TabCubeObjects.FlatBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabCubeObjects.Flat = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.HighlightBorderColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabCubeObjects.HighlightColor = System.Drawing.Color.White
        Me.TabCubeObjects.HotTextColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabCubeObjects.BorderVisible = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 21)
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.PositionTop = False
        Me.TabCubeObjects.RaisedTabs = True
        Me.TabCubeObjects.SelectedPageIndex = 0
        Me.TabCubeObjects.SelectedTabPage = Me.PageDimensions
        Me.TabCubeObjects.ShrinkPagesToFit = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 473)
        Me.TabCubeObjects.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.TabControl
        Me.TabCubeObjects.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.White
        Me.TabCubeObjects.TabBorderColor = System.Drawing.SystemColors.ControlDark
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2010
        Me.TabCubeObjects.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabCubeObjects.TextInactiveColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageDimensions.BorderColor = System.Drawing.Color.Transparent
        Me.PageDimensions.ButtonColor = System.Drawing.Color.Transparent
        Me.PageDimensions.HeaderImage = Nothing
        Me.PageDimensions.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Icon = Nothing
        Me.PageDimensions.ImageList = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 402)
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
        Me.PageMeasures.HeaderImage = Nothing
        Me.PageMeasures.HeaderRectangle = New System.Drawing.Rectangle(1, 426, 195, 23)
        Me.PageMeasures.Icon = Nothing
        Me.PageMeasures.ImageList = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 402)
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
        Me.PageSets.HeaderImage = Nothing
        Me.PageSets.HeaderRectangle = New System.Drawing.Rectangle(1, 449, 195, 23)
        Me.PageSets.Icon = Nothing
        Me.PageSets.ImageList = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 402)
        Me.PageSets.StartFocus = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Title = "Sets"
        Me.PageSets.ToolTip = ""
        '
        'PageFunctions
        '
        Me.PageFunctions.CaptionVisible = True
        Me.PageFunctions.Location = New System.Drawing.Point(0, 0)
        Me.PageFunctions.Name = "PageFunctions"
        Me.PageFunctions.Size = New System.Drawing.Size(197, 494)
        Me.PageFunctions.TabIndex = 1
        Me.PageFunctions.Text = "Functions"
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
        Me.TabBottom.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabBottom.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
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
        Me.SPVData.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPVData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPVData.ControlBottomOffset = 0
        Me.SPVData.ControlLeftOffset = 0
        Me.SPVData.ControlRightOffset = 0
        Me.SPVData.ControlTopOffset = 0
        Me.SPVData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPVData.Dockable = False
        Me.SPVData.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPVData.ID = "_3AF3475-683B-403F-8BE3-F7A717C82D8"
        Me.SPVData.ImageIndex = 0
        Me.SPVData.Location = New System.Drawing.Point(0, 0)
        Me.SPVData.Name = "SPVData"
        Me.SPVData.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Vertical
        Me.SPVData.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPVData.Resizable = False
        Me.SPVData.Size = New System.Drawing.Size(592, 172)
        Me.SPVData.PanelResizeImage = Nothing
        Me.SPVData.SmartPanels.Add(Me.SPTable)
        Me.SPVData.SplitterbarSize = 4
        Me.SPVData.TabIndex = 0
        Me.SPVData.Text = "SmartPanelViewer1"
        '
        'SPTable
        '
        Me.SPTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPTable.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPTable.ControlBottomOffset = 0
        Me.SPTable.ControlLeftOffset = 0
        Me.SPTable.ControlRightOffset = 0
        Me.SPTable.ControlTopOffset = 0
        Me.SPTable.CPHeaders.Add(Me.CPHeader1)
        Me.SPTable.Dockable = False
        Me.SPTable.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPTable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPTable.ShowHeaders = True
        Me.SPTable.ImageIndex = 0
        Me.SPTable.Location = New System.Drawing.Point(0, 0)
        Me.SPTable.Name = "SPTable"
        Me.SPTable.PanelCaption = ""
        Me.SPTable.PanelID = "_93301B3-DFA7-4946-B801-73495F36DF8"
        Me.SPTable.PanelPercent = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SPTable.Resizable = True
        Me.SPTable.IsActive = False
        Me.SPTable.Size = New System.Drawing.Size(592, 172)
        Me.SPTable.SmartPanelViewer = Me.SPVData
        Me.SPTable.TabIndex = 0
        '
        'CPHeader1
        '
        Me.CPHeader1.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHeader1.BorderColor = System.Drawing.Color.Transparent
        Me.CPHeader1.DrawBounds = New System.Drawing.Rectangle(0, 0, 592, 21)
        Me.CPHeader1.Text = ""
        Me.CPHeader1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHeader1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CPHeader1.Image = Nothing
        Me.CPHeader1.Image = Nothing
        Me.CPHeader1.Expanded = True
        Me.CPHeader1.Indent = 3
        Me.CPHeader1.ShowCloseButton = False
        Me.CPHeader1.IsCollapsible = False
        Me.CPHeader1.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.SmartPanel
        Me.CPHeader1.Tag = Nothing
        Me.CPHeader1.Text = "Table Results"
        Me.CPHeader1.ToolTip = ""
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
        Me.TabMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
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
        Me.SPMdx.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPMdx.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.SPMdx.ControlBottomOffset = 0
        Me.SPMdx.ControlLeftOffset = 0
        Me.SPMdx.ControlRightOffset = 0
        Me.SPMdx.Controls.Add(Me.MdxEditor)
        Me.SPMdx.ControlTopOffset = 0
        Me.SPMdx.CPHeaders.Add(Me.CPHeader2)
        Me.SPMdx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPMdx.Dockable = False
        Me.SPMdx.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPMdx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPMdx.ShowHeaders = True
        Me.SPMdx.ImageIndex = 0
        Me.SPMdx.Location = New System.Drawing.Point(0, 0)
        Me.SPMdx.Name = "SPMdx"
        Me.SPMdx.PanelCaption = ""
        Me.SPMdx.PanelID = "_DD929FF-5DF7-4898-B92E-332686661A4"
        Me.SPMdx.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPMdx.Resizable = True
        Me.SPMdx.IsActive = False
        Me.SPMdx.Size = New System.Drawing.Size(590, 317)
        Me.SPMdx.SmartPanelViewer = Nothing
        Me.SPMdx.TabIndex = 1
        '
        'MdxEditor
        '
        Me.MdxEditor.ConvertTabsToSpaces = True
        Me.MdxEditor.EnableFolding = True
        Me.MdxEditor.IsIconBarVisible = False
        Me.MdxEditor.Location = New System.Drawing.Point(0, 21)
        Me.MdxEditor.MdxCommand = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.ShowEOLMarkers = True
        Me.MdxEditor.ShowHRuler = False
        Me.MdxEditor.ShowInvalidLines = False
        Me.MdxEditor.ShowLineNumbers = True
        Me.MdxEditor.ShowMatchingBracket = True
        Me.MdxEditor.ShowVRuler = True
        Me.MdxEditor.Size = New System.Drawing.Size(590, 296)
        Me.MdxEditor.TabIndex = 50
        Me.MdxEditor.VRulerRow = -1
        '
        'CPHeader2
        '
        Me.CPHeader2.BackColor1 = System.Drawing.SystemColors.Control
        Me.CPHeader2.BorderColor = System.Drawing.Color.Transparent
        Me.CPHeader2.DrawBounds = New System.Drawing.Rectangle(0, 0, 590, 21)
        Me.CPHeader2.Text = ""
        Me.CPHeader2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CPHeader2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CPHeader2.Image = Nothing
        Me.CPHeader2.Image = Nothing
        Me.CPHeader2.Expanded = True
        Me.CPHeader2.Indent = 3
        Me.CPHeader2.ShowCloseButton = False
        Me.CPHeader2.IsCollapsible = False
        Me.CPHeader2.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.SmartPanel
        Me.CPHeader2.Tag = Nothing
        Me.CPHeader2.Text = "DAX"
        Me.CPHeader2.ToolTip = ""
        '
        'PowerDAXEditor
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
        Me.Name = "PowerDAXEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DAX Editor"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockLeft.ResumeLayout(False)
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLeft.ResumeLayout(False)
        Me.PageCubeObjects.ResumeLayout(False)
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
