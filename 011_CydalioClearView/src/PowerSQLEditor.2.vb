Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Utils
Imports C1.Win.C1FlexGrid
Imports Cydalio.Solutions
Imports C1.Win.C1Input
Imports Cydalio.OLAPServer
Imports Cydalio.Data
Imports Cydalio.Win.Connection
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.CrossTab

Partial Public Class PowerSQLEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISQLTableEvents, ISuperToolTip, IColorSchema, ILicense, IImageList, IStatusBar

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PowerSQLEditor))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RAM = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGeneral = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.MenuSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGDatabase = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RSBSelectedDB = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.MenuExecute = New C1.Win.C1Ribbon.RibbonButton()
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
        Me.RibbonSeparator71 = New C1.Win.C1Ribbon.RibbonSeparator()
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
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.C1CommandDock1 = New C1.Win.C1Command.C1CommandDock()
        Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab()
        Me.PanelDimensions = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1CommandDock2 = New C1.Win.C1Command.C1CommandDock()
        Me.TabResults = New C1.Win.C1Command.C1DockingTab()
        Me.TPSqlResults = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPResults = New Cydalio.Win.Controls.SmartPanel()
        Me.CPHeaderResults = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPEditor = New Cydalio.Win.Controls.SmartPanel()
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor()
        Me.CPHeaderEditor = New Cydalio.Win.Controls.CPHeader(Me.components)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDock1.SuspendLayout()
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTab1.SuspendLayout()
        CType(Me.C1CommandDock2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDock2.SuspendLayout()
        CType(Me.TabResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabResults.SuspendLayout()
        Me.TPSqlResults.SuspendLayout()
        Me.SPEditor.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RAM
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(792, 152)
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        Me.C1Ribbon1.Tabs.Add(Me.RTEdit)
        '
        'RAM
        '
        Me.RAM.Name = "RAM"
        Me.RAM.Text = "Editor"
        Me.RAM.Visible = False
        Me.RAM.WideRightPane = True
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        Me.RibbonQat1.Visible = False
        '
        'RTHome
        '
        Me.RTHome.Groups.Add(Me.RGGeneral)
        Me.RTHome.Groups.Add(Me.RGDatabase)
        Me.RTHome.Groups.Add(Me.RGFont)
        Me.RTHome.Groups.Add(Me.RGShow)
        Me.RTHome.Groups.Add(Me.RGClipboard)
        Me.RTHome.Name = "RTHome"
        Me.RTHome.Text = "Home"
        '
        'RGGeneral
        '
        Me.RGGeneral.Items.Add(Me.RBSave)
        Me.RGGeneral.Items.Add(Me.MenuSave)
        Me.RGGeneral.Name = "RGGeneral"
        Me.RGGeneral.Text = "Group"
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
        Me.MenuSave.Text = "Save As"
        '
        'RGDatabase
        '
        Me.RGDatabase.Items.Add(Me.RSBSelectedDB)
        Me.RGDatabase.Items.Add(Me.RibbonSeparator4)
        Me.RGDatabase.Items.Add(Me.MenuExecute)
        Me.RGDatabase.Name = "RGDatabase"
        Me.RGDatabase.Text = "Database"
        '
        'RSBSelectedDB
        '
        Me.RSBSelectedDB.LargeImage = CType(resources.GetObject("RSBSelectedDB.LargeImage"), System.Drawing.Image)
        Me.RSBSelectedDB.Name = "RSBSelectedDB"
        Me.RSBSelectedDB.SmallImage = CType(resources.GetObject("RSBSelectedDB.SmallImage"), System.Drawing.Image)
        Me.RSBSelectedDB.Text = "(not selected)"
        '
        'RibbonSeparator4
        '
        Me.RibbonSeparator4.Name = "RibbonSeparator4"
        '
        'MenuExecute
        '
        Me.MenuExecute.LargeImage = CType(resources.GetObject("MenuExecute.LargeImage"), System.Drawing.Image)
        Me.MenuExecute.Name = "MenuExecute"
        Me.MenuExecute.SmallImage = CType(resources.GetObject("MenuExecute.SmallImage"), System.Drawing.Image)
        Me.MenuExecute.Text = "Execute"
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
        Me.RibbonToolBar1.Items.Add(Me.RibbonSeparator71)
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
        'RibbonSeparator71
        '
        Me.RibbonSeparator71.Name = "RibbonSeparator71"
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
        Me.CVStatusBar.LeftPaneItems.Add(Me.RibbonSeparator6)
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBPanelDatabase)
        Me.CVStatusBar.LeftPaneItems.Add(Me.RibbonSeparator7)
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVStatusBar.Location = New System.Drawing.Point(0, 671)
        Me.CVStatusBar.Name = "CVStatusBar"
        Me.CVStatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.CVStatusBar.RightPaneItems.Add(Me.RibbonSeparator3)
        Me.CVStatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.CVStatusBar.Size = New System.Drawing.Size(792, 23)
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
        Me.SBPanelServer.Text = "(server)"
        '
        'RibbonSeparator6
        '
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        '
        'SBPanelDatabase
        '
        Me.SBPanelDatabase.Name = "SBPanelDatabase"
        Me.SBPanelDatabase.Text = "(database)"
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
        'C1CommandDock1
        '
        Me.C1CommandDock1.Controls.Add(Me.C1DockingTab1)
        Me.C1CommandDock1.Dock = System.Windows.Forms.DockStyle.Left
        Me.C1CommandDock1.Id = 1
        Me.C1CommandDock1.Location = New System.Drawing.Point(0, 152)
        Me.C1CommandDock1.Name = "C1CommandDock1"
        Me.C1CommandDock1.Size = New System.Drawing.Size(200, 519)
        '
        'C1DockingTab1
        '
        Me.C1DockingTab1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.C1DockingTab1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1DockingTab1.CanAutoHide = True
        Me.C1DockingTab1.CanCloseTabs = True
        Me.C1DockingTab1.CanMoveTabs = True
        Me.C1DockingTab1.Controls.Add(Me.PanelDimensions)
        Me.C1DockingTab1.Location = New System.Drawing.Point(0, 0)
        Me.C1DockingTab1.Name = "C1DockingTab1"
        Me.C1DockingTab1.ShowCaption = True
        Me.C1DockingTab1.ShowSingleTab = False
        Me.C1DockingTab1.Size = New System.Drawing.Size(200, 519)
        Me.C1DockingTab1.TabIndex = 0
        Me.C1DockingTab1.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.C1DockingTab1.TabsSpacing = 5
        Me.C1DockingTab1.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        '
        'PanelDimensions
        '
        Me.PanelDimensions.CaptionVisible = True
        Me.PanelDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PanelDimensions.Name = "PanelDimensions"
        Me.PanelDimensions.Size = New System.Drawing.Size(197, 518)
        Me.PanelDimensions.TabIndex = 0
        Me.PanelDimensions.Text = "Objects"
        '
        'C1CommandDock2
        '
        Me.C1CommandDock2.Controls.Add(Me.TabResults)
        Me.C1CommandDock2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.C1CommandDock2.Id = 4
        Me.C1CommandDock2.Location = New System.Drawing.Point(200, 471)
        Me.C1CommandDock2.Name = "C1CommandDock2"
        Me.C1CommandDock2.Size = New System.Drawing.Size(592, 200)
        '
        'TabResults
        '
        Me.TabResults.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabResults.CanAutoHide = True
        Me.TabResults.CanCloseTabs = True
        Me.TabResults.CanMoveTabs = True
        Me.TabResults.Controls.Add(Me.TPSqlResults)
        Me.TabResults.Location = New System.Drawing.Point(0, 0)
        Me.TabResults.Name = "TabResults"
        Me.TabResults.ShowSingleTab = False
        Me.TabResults.Size = New System.Drawing.Size(592, 200)
        Me.TabResults.TabIndex = 0
        Me.TabResults.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabResults.TabsSpacing = 5
        Me.TabResults.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabResults.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        '
        'TPSqlResults
        '
        Me.TPSqlResults.Controls.Add(Me.SPResults)
        Me.TPSqlResults.Location = New System.Drawing.Point(0, 3)
        Me.TPSqlResults.Name = "TPSqlResults"
        Me.TPSqlResults.Size = New System.Drawing.Size(592, 196)
        Me.TPSqlResults.TabIndex = 1
        Me.TPSqlResults.Text = "Sql Results"
        '
        'SPResults
        '
        Me.SPResults.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPResults.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010
        Me.SPResults.ControlBottomOffset = 0
        Me.SPResults.ControlLeftOffset = 0
        Me.SPResults.ControlRightOffset = 0
        Me.SPResults.CornerRadius = 0
        Me.SPResults.CPHeaders.Add(Me.CPHeaderResults)
        Me.SPResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPResults.DrawGradient = False
        Me.SPResults.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPResults.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPResults.ShowHeaders = True
        Me.SPResults.Indent = 0
        Me.SPResults.Location = New System.Drawing.Point(0, 0)
        Me.SPResults.Name = "SPResults"
        Me.SPResults.Text = "Table Results"
        Me.SPResults.Description = ""
        Me.SPResults.PanelID = "_2BF02FA-AAA1-4469-AA63-CB8057AE6B3"
        Me.SPResults.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPResults.DrawBorder = True
        Me.SPResults.ShowShadow = False
        Me.SPResults.Size = New System.Drawing.Size(592, 196)
        Me.SPResults.Source = Nothing
        Me.SPResults.TabIndex = 0
        '
        'CPHeaderResults
        '
        Me.CPHeaderResults.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHeaderResults.BorderColor = System.Drawing.Color.Transparent
        Me.CPHeaderResults.DrawBounds = New System.Drawing.Rectangle(0, 0, 592, 21)
        Me.CPHeaderResults.Description = ""
        Me.CPHeaderResults.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHeaderResults.ForeColor = System.Drawing.Color.Black
        Me.CPHeaderResults.Image = Nothing
        Me.CPHeaderResults.Image = Nothing
        Me.CPHeaderResults.ImageVisible = True
        Me.CPHeaderResults.Indent = 0
        Me.CPHeaderResults.ShowCloseButton = False
        Me.CPHeaderResults.IsCollapsible = False
        Me.CPHeaderResults.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Office2007
        Me.CPHeaderResults.SuperToolTip = Nothing
        Me.CPHeaderResults.Text = "Table Results"
        Me.CPHeaderResults.ToolTip = ""
        '
        'SPEditor
        '
        Me.SPEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPEditor.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010
        Me.SPEditor.ControlBottomOffset = 0
        Me.SPEditor.ControlLeftOffset = 0
        Me.SPEditor.ControlRightOffset = 0
        Me.SPEditor.Controls.Add(Me.MdxEditor)
        Me.SPEditor.CornerRadius = 0
        Me.SPEditor.CPHeaders.Add(Me.CPHeaderEditor)
        Me.SPEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPEditor.DrawGradient = False
        Me.SPEditor.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPEditor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPEditor.ShowHeaders = True
        Me.SPEditor.Indent = 0
        Me.SPEditor.Location = New System.Drawing.Point(200, 152)
        Me.SPEditor.Name = "SPEditor"
        Me.SPEditor.Description = ""
        Me.SPEditor.PanelID = "_B3E7DA9-CF68-4BBF-9137-F41DF43A23F"
        Me.SPEditor.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPEditor.DrawBorder = True
        Me.SPEditor.ShowShadow = False
        Me.SPEditor.Size = New System.Drawing.Size(592, 319)
        Me.SPEditor.Source = Nothing
        Me.SPEditor.TabIndex = 4
        '
        'MdxEditor
        '
        Me.MdxEditor.EnableFolding = True
        Me.MdxEditor.IsIconBarVisible = True
        Me.MdxEditor.IsReadOnly = False
        Me.MdxEditor.Location = New System.Drawing.Point(0, 21)
        Me.MdxEditor.MdxCommand = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.ShowEOLMarkers = True
        Me.MdxEditor.ShowHRuler = False
        Me.MdxEditor.ShowInvalidLines = False
        Me.MdxEditor.ShowLineNumbers = True
        Me.MdxEditor.ShowMatchingBracket = True
        Me.MdxEditor.ShowVRuler = True
        Me.MdxEditor.Size = New System.Drawing.Size(592, 298)
        Me.MdxEditor.TabIndex = 51
        Me.MdxEditor.VRulerRow = -1
        '
        'CPHeaderEditor
        '
        Me.CPHeaderEditor.BackColor1 = System.Drawing.Color.Transparent
        Me.CPHeaderEditor.BorderColor = System.Drawing.Color.Transparent
        Me.CPHeaderEditor.DrawBounds = New System.Drawing.Rectangle(0, 0, 592, 21)
        Me.CPHeaderEditor.Description = ""
        Me.CPHeaderEditor.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CPHeaderEditor.ForeColor = System.Drawing.Color.Black
        Me.CPHeaderEditor.Image = Nothing
        Me.CPHeaderEditor.Image = Nothing
        Me.CPHeaderEditor.ImageVisible = True
        Me.CPHeaderEditor.Indent = 5
        Me.CPHeaderEditor.ShowCloseButton = False
        Me.CPHeaderEditor.IsCollapsible = False
        Me.CPHeaderEditor.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Office2007
        Me.CPHeaderEditor.SuperToolTip = Nothing
        Me.CPHeaderEditor.Text = "SQL Editor"
        Me.CPHeaderEditor.ToolTip = ""
        '
        'PowerSQLEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 694)
        Me.Controls.Add(Me.SPEditor)
        Me.Controls.Add(Me.C1CommandDock2)
        Me.Controls.Add(Me.C1CommandDock1)
        Me.Controls.Add(Me.CVStatusBar)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "PowerSQLEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Report Builder"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDock1.ResumeLayout(False)
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTab1.ResumeLayout(False)
        CType(Me.C1CommandDock2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDock2.ResumeLayout(False)
        CType(Me.TabResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabResults.ResumeLayout(False)
        Me.TPSqlResults.ResumeLayout(False)
        Me.SPEditor.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
