Namespace Win.OLAP.Source
Partial Class FormCalculatedSet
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
        Me.MenuFileSaveLocalRepository = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuFileSaveServer = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.AdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuFunctions = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuFind = New System.Windows.Forms.ToolStripMenuItem
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.CommandDockLeft = New C1.Win.C1Command.C1CommandDock
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab
        Me.CPPageDimensions = New C1.Win.C1Command.C1DockingTabPage
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage
        Me.PageFunctions = New Cydalio.Win.Controls.CPTabPage
        Me.TabMain = New C1.Win.C1Command.C1DockingTab
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxMemberName = New C1.Win.C1InputPanel.InputTextBox
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxHierarchy = New C1.Win.C1InputPanel.InputTextBox
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.chkVisible = New C1.Win.C1InputPanel.InputCheckBox
        Me.MainMenu.SuspendLayout()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockLeft.SuspendLayout()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLeft.SuspendLayout()
        Me.CPPageDimensions.SuspendLayout()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFIle, Me.AdvancedToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(642, 24)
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
        Me.MenuFileSave.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFileSaveLocalRepository, Me.ToolStripSeparator4, Me.MenuFileSaveServer})
        Me.MenuFileSave.Name = "MenuFileSave"
        Me.MenuFileSave.Size = New System.Drawing.Size(131, 22)
        Me.MenuFileSave.Text = "Save"
        '
        'MenuFileSaveLocalRepository
        '
        Me.MenuFileSaveLocalRepository.Name = "MenuFileSaveLocalRepository"
        Me.MenuFileSaveLocalRepository.Size = New System.Drawing.Size(152, 22)
        Me.MenuFileSaveLocalRepository.Text = "My repository..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(149, 6)
        '
        'MenuFileSaveServer
        '
        Me.MenuFileSaveServer.Enabled = False
        Me.MenuFileSaveServer.Name = "MenuFileSaveServer"
        Me.MenuFileSaveServer.Size = New System.Drawing.Size(152, 22)
        Me.MenuFileSaveServer.Text = "Server..."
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
        'AdvancedToolStripMenuItem
        '
        Me.AdvancedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFunctions, Me.MenuFind})
        Me.AdvancedToolStripMenuItem.Name = "AdvancedToolStripMenuItem"
        Me.AdvancedToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.AdvancedToolStripMenuItem.Text = "Advanced"
        '
        'MenuFunctions
        '
        Me.MenuFunctions.Name = "MenuFunctions"
        Me.MenuFunctions.Size = New System.Drawing.Size(132, 22)
        Me.MenuFunctions.Text = "Functions..."
        '
        'MenuFind
        '
        Me.MenuFind.Name = "MenuFind"
        Me.MenuFind.Size = New System.Drawing.Size(132, 22)
        Me.MenuFind.Text = "Find..."
        '
        'CVSTatusBar
        '
        Me.CVSTatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 496)
        Me.CVSTatusBar.Name = "CVSTatusBar"
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.CVSTatusBar.Size = New System.Drawing.Size(642, 23)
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
        'CommandDockLeft
        '
        Me.CommandDockLeft.Controls.Add(Me.TabLeft)
        Me.CommandDockLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.CommandDockLeft.Id = 1
        Me.CommandDockLeft.Location = New System.Drawing.Point(0, 24)
        Me.CommandDockLeft.Name = "CommandDockLeft"
        Me.CommandDockLeft.Size = New System.Drawing.Size(200, 472)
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
        Me.TabLeft.ShowCaption = False
        Me.TabLeft.Size = New System.Drawing.Size(200, 472)
        Me.TabLeft.TabIndex = 0
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabLeft.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'CPPageDimensions
        '
        Me.CPPageDimensions.CaptionText = "Cube Objects"
        Me.CPPageDimensions.Controls.Add(Me.TabCubeObjects)
        Me.CPPageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.CPPageDimensions.Name = "CPPageDimensions"
        Me.CPPageDimensions.Size = New System.Drawing.Size(197, 471)
        Me.CPPageDimensions.TabIndex = 0
        Me.CPPageDimensions.Text = "Dimensions"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabCubeObjects.BorderVisible = True
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Vista
        Me.TabCubeObjects.ContentPaddingBottom = 0
        Me.TabCubeObjects.ContentPaddingLeft = 0
        Me.TabCubeObjects.ContentPaddingRight = 0
        Me.TabCubeObjects.ContentPaddingTop = 0
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Controls.Add(Me.PageFunctions)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawShadow = False
        Me.TabCubeObjects.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabCubeObjects.Flat = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.ForeColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabCubeObjects.GradientColor = System.Drawing.Color.White
        Me.TabCubeObjects.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabCubeObjects.HotTrack = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.TabCubeObjects.LookSchema = Cydalio.Common.Constants.ColorSchemaEnum.Vista
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.RoundedCorners = False
        Me.TabCubeObjects.ScrollButtons = True
        Me.TabCubeObjects.SelectedPageIndex = 0
        Me.TabCubeObjects.SelectedTabPage = Me.PageDimensions
        Me.TabCubeObjects.ShowHeader = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 471)
        Me.TabCubeObjects.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Gradient
        Me.TabCubeObjects.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.White
        Me.TabCubeObjects.TabBorderColor = System.Drawing.SystemColors.ControlDark
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2007
        Me.TabCubeObjects.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabCubeObjects.TextColorSelected = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageDimensions.BackColorBegin = System.Drawing.Color.Transparent
        Me.PageDimensions.BackColorEnd = System.Drawing.Color.Transparent
        Me.PageDimensions.BackgroundImage = Nothing
        Me.PageDimensions.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Icon = Nothing
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 377)
        Me.PageDimensions.SuperToolTip = Nothing
        Me.PageDimensions.TabIndex = 0
        Me.PageDimensions.Text = "Dimensions"
        Me.PageDimensions.ToolTip = ""
        '
        'PageMeasures
        '
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageMeasures.BackColorBegin = System.Drawing.Color.Transparent
        Me.PageMeasures.BackColorEnd = System.Drawing.Color.Transparent
        Me.PageMeasures.BackgroundImage = Nothing
        Me.PageMeasures.HeaderRectangle = New System.Drawing.Rectangle(1, 401, 195, 23)
        Me.PageMeasures.Icon = Nothing
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 377)
        Me.PageMeasures.SuperToolTip = Nothing
        Me.PageMeasures.TabIndex = 1
        Me.PageMeasures.Text = "Measures"
        Me.PageMeasures.ToolTip = ""
        '
        'PageSets
        '
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageSets.BackColorBegin = System.Drawing.Color.Transparent
        Me.PageSets.BackColorEnd = System.Drawing.Color.Transparent
        Me.PageSets.BackgroundImage = Nothing
        Me.PageSets.HeaderRectangle = New System.Drawing.Rectangle(1, 424, 195, 23)
        Me.PageSets.Icon = Nothing
        Me.PageSets.Image = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 377)
        Me.PageSets.SuperToolTip = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Text = "Sets"
        Me.PageSets.ToolTip = ""
        '
        'PageFunctions
        '
        Me.PageFunctions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageFunctions.BackColorBegin = System.Drawing.Color.Transparent
        Me.PageFunctions.BackColorEnd = System.Drawing.Color.Transparent
        Me.PageFunctions.BackgroundImage = Nothing
        Me.PageFunctions.HeaderRectangle = New System.Drawing.Rectangle(1, 447, 195, 23)
        Me.PageFunctions.Icon = Nothing
        Me.PageFunctions.Image = Nothing
        Me.PageFunctions.Location = New System.Drawing.Point(0, 0)
        Me.PageFunctions.Name = "PageFunctions"
        Me.PageFunctions.Selected = False
        Me.PageFunctions.Size = New System.Drawing.Size(195, 377)
        Me.PageFunctions.SuperToolTip = Nothing
        Me.PageFunctions.TabIndex = 3
        Me.PageFunctions.Text = "MDX Functions"
        Me.PageFunctions.ToolTip = ""
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Controls.Add(Me.C1DockingTabPage1)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(200, 24)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.ShowSingleTab = False
        Me.TabMain.Size = New System.Drawing.Size(442, 472)
        Me.TabMain.TabIndex = 12
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.MdxEditor)
        Me.C1DockingTabPage1.Controls.Add(Me.C1InputPanel1)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(440, 470)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Main"
        '
        'MdxEditor
        '
        Me.MdxEditor.AllowDrop = True
        Me.MdxEditor.AutoIndent = True
        Me.MdxEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MdxEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MdxEditor.Location = New System.Drawing.Point(0, 113)
        Me.MdxEditor.MdxCommand = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.ShowAutoComplete = True
        Me.MdxEditor.ShowBookmarks = False
        Me.MdxEditor.EnableFolding = False
        Me.MdxEditor.ShowLineNumbers = True
        Me.MdxEditor.ShowSyntaxColors = True
        Me.MdxEditor.ShowToolbar = True
        Me.MdxEditor.Size = New System.Drawing.Size(440, 357)
        Me.MdxEditor.TabIndex = 75
        Me.MdxEditor.UndoLimit = -1
        '
        'C1InputPanel1
        '
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader1)
        Me.C1InputPanel1.Items.Add(Me.InputLabel1)
        Me.C1InputPanel1.Items.Add(Me.TextBoxMemberName)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
        Me.C1InputPanel1.Items.Add(Me.InputLabel2)
        Me.C1InputPanel1.Items.Add(Me.TextBoxHierarchy)
        Me.C1InputPanel1.Items.Add(Me.chkVisible)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader2)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(440, 113)
        Me.C1InputPanel1.TabIndex = 76
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "General"
        '
        'InputLabel1
        '
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "Name"
        Me.InputLabel1.Width = 50
        '
        'TextBoxMemberName
        '
        Me.TextBoxMemberName.Name = "TextBoxMemberName"
        Me.TextBoxMemberName.Width = 364
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Width = 400
        '
        'InputLabel2
        '
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "Hierarchy"
        Me.InputLabel2.Width = 50
        '
        'TextBoxHierarchy
        '
        Me.TextBoxHierarchy.Break = CType(0, C1.Win.C1InputPanel.BreakType)
        Me.TextBoxHierarchy.MaxLength = 1000
        Me.TextBoxHierarchy.Name = "TextBoxHierarchy"
        Me.TextBoxHierarchy.ReadOnly = True
        Me.TextBoxHierarchy.Width = 300
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Formula (MDX)"
        '
        'chkVisible
        '
        Me.chkVisible.Name = "chkVisible"
        Me.chkVisible.Text = "Visible"
        '
        'FormCalculatedSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(642, 519)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.CommandDockLeft)
        Me.Controls.Add(Me.CVSTatusBar)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormCalculatedSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calcualted Set"
        Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        CType(Me.CVSTatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockLeft.ResumeLayout(False)
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLeft.ResumeLayout(False)
        Me.CPPageDimensions.ResumeLayout(False)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
