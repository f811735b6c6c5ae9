Namespace Win.OLAP.Source
Partial Class FormNamedSet
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.CVSTatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel()
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.CommandDockLeft = New C1.Win.C1Command.C1CommandDock()
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab()
        Me.CPPageDimensions = New C1.Win.C1Command.C1DockingTabPage()
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl()
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage()
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage()
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage()
        Me.PageFunctions = New Cydalio.Win.Controls.CPTabPage()
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor()
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel()
        Me.TextBoxMemberName = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator()
        Me.InputLabel3 = New C1.Win.C1InputPanel.InputLabel()
        Me.TextGroup = New C1.Win.C1InputPanel.InputTextBox()
        Me.ButtonSelectGroup = New C1.Win.C1InputPanel.InputButton()
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator()
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel()
        Me.TextBoxParentMember = New C1.Win.C1InputPanel.InputTextBox()
        Me.ButtonHierarchies = New C1.Win.C1InputPanel.InputButton()
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader()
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
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(648, 24)
        Me.MainMenu.TabIndex = 8
        Me.MainMenu.Text = "MenuStrip1"
        '
        'CVSTatusBar
        '
        Me.CVSTatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVSTatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVSTatusBar.Location = New System.Drawing.Point(0, 488)
        Me.CVSTatusBar.Name = "CVSTatusBar"
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.CVSTatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.CVSTatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.CVSTatusBar.Size = New System.Drawing.Size(648, 23)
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
        Me.CommandDockLeft.Size = New System.Drawing.Size(200, 464)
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
        Me.TabLeft.Size = New System.Drawing.Size(200, 464)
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
        Me.CPPageDimensions.Size = New System.Drawing.Size(197, 463)
        Me.CPPageDimensions.TabIndex = 0
        Me.CPPageDimensions.Text = "Dimensions"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabCubeObjects.BorderVisible = True
        Me.TabCubeObjects.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.TabCubeObjects.ContentPaddingBottom = 0
        Me.TabCubeObjects.ContentPaddingLeft = 0
        Me.TabCubeObjects.ContentPaddingRight = 0
        Me.TabCubeObjects.ContentPaddingTop = 0
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Controls.Add(Me.PageFunctions)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawFocus = False
        Me.TabCubeObjects.FlatBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabCubeObjects.FlatBorders = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.HeaderBorderColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabCubeObjects.HeaderForeColor = System.Drawing.Color.White
        Me.TabCubeObjects.HotTrackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabCubeObjects.HotTracking = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.TabCubeObjects.MenuColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.OwnerDraw = False
        Me.TabCubeObjects.RoundedTabs = True
        Me.TabCubeObjects.SelectedPageIndex = 0
        Me.TabCubeObjects.SelectedTabPage = Me.PageDimensions
        Me.TabCubeObjects.ShowTabs = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 463)
        Me.TabCubeObjects.SuperHeaderType = CType(3, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.TabCubeObjects.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.White
        Me.TabCubeObjects.TabBorderColor = System.Drawing.SystemColors.ControlDark
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = CType(3, Cydalio.Win.Controls.TabLookEnum)
        Me.TabCubeObjects.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabCubeObjects.TextSelectedColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageDimensions.BorderColor = System.Drawing.Color.Empty
        Me.PageDimensions.ForeColor = System.Drawing.Color.Empty
        Me.PageDimensions.HeaderImage = Nothing
        Me.PageDimensions.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.LargeImage = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 369)
        Me.PageDimensions.SuperToolTip = Nothing
        Me.PageDimensions.TabIndex = 0
        Me.PageDimensions.Text = "Dimensions"
        Me.PageDimensions.ToolTip = ""
        '
        'PageMeasures
        '
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageMeasures.BorderColor = System.Drawing.Color.Empty
        Me.PageMeasures.ForeColor = System.Drawing.Color.Empty
        Me.PageMeasures.HeaderImage = Nothing
        Me.PageMeasures.HeaderRectangle = New System.Drawing.Rectangle(1, 393, 195, 23)
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.LargeImage = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 369)
        Me.PageMeasures.SuperToolTip = Nothing
        Me.PageMeasures.TabIndex = 1
        Me.PageMeasures.Text = "Measures"
        Me.PageMeasures.ToolTip = ""
        '
        'PageSets
        '
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageSets.BorderColor = System.Drawing.Color.Empty
        Me.PageSets.ForeColor = System.Drawing.Color.Empty
        Me.PageSets.HeaderImage = Nothing
        Me.PageSets.HeaderRectangle = New System.Drawing.Rectangle(1, 416, 195, 23)
        Me.PageSets.Image = Nothing
        Me.PageSets.LargeImage = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 369)
        Me.PageSets.SuperToolTip = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Text = "Sets"
        Me.PageSets.ToolTip = ""
        '
        'PageFunctions
        '
        Me.PageFunctions.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageFunctions.BorderColor = System.Drawing.Color.Empty
        Me.PageFunctions.ForeColor = System.Drawing.Color.Empty
        Me.PageFunctions.HeaderImage = Nothing
        Me.PageFunctions.HeaderRectangle = New System.Drawing.Rectangle(1, 439, 195, 23)
        Me.PageFunctions.Image = Nothing
        Me.PageFunctions.LargeImage = Nothing
        Me.PageFunctions.Location = New System.Drawing.Point(0, 0)
        Me.PageFunctions.Name = "PageFunctions"
        Me.PageFunctions.Selected = False
        Me.PageFunctions.Size = New System.Drawing.Size(195, 369)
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
        Me.TabMain.ShowTabs = False
        Me.TabMain.Size = New System.Drawing.Size(448, 464)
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
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(446, 462)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Main"
        '
        'MdxEditor
        '
        Me.MdxEditor.AcceptsTab = True
        Me.MdxEditor.AutoIndent = True
        Me.MdxEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MdxEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MdxEditor.Location = New System.Drawing.Point(0, 148)
        Me.MdxEditor.MdxCommand = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.ShowAutoComplete = True
        Me.MdxEditor.EnableFolding = False
        Me.MdxEditor.ShowIndentGuides = False
        Me.MdxEditor.ShowLineNumbers = True
        Me.MdxEditor.ShowSyntaxHighlight = True
        Me.MdxEditor.ShowToolbar = True
        Me.MdxEditor.Size = New System.Drawing.Size(446, 314)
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
        Me.C1InputPanel1.Items.Add(Me.InputSeparator2)
        Me.C1InputPanel1.Items.Add(Me.InputLabel3)
        Me.C1InputPanel1.Items.Add(Me.TextGroup)
        Me.C1InputPanel1.Items.Add(Me.ButtonSelectGroup)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
        Me.C1InputPanel1.Items.Add(Me.InputLabel2)
        Me.C1InputPanel1.Items.Add(Me.TextBoxParentMember)
        Me.C1InputPanel1.Items.Add(Me.ButtonHierarchies)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader2)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(446, 148)
        Me.C1InputPanel1.TabIndex = 81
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
        Me.InputLabel1.Width = 60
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
        'InputLabel3
        '
        Me.InputLabel3.Name = "InputLabel3"
        Me.InputLabel3.Text = "Group"
        Me.InputLabel3.Width = 60
        '
        'TextGroup
        '
        Me.TextGroup.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TextGroup.Name = "TextGroup"
        Me.TextGroup.ReadOnly = True
        Me.TextGroup.Width = 300
        '
        'ButtonSelectGroup
        '
        Me.ButtonSelectGroup.Name = "ButtonSelectGroup"
        Me.ButtonSelectGroup.Text = "Select..."
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Width = 400
        '
        'InputLabel2
        '
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "Hierarchy(s)"
        Me.InputLabel2.Width = 60
        '
        'TextBoxParentMember
        '
        Me.TextBoxParentMember.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TextBoxParentMember.Name = "TextBoxParentMember"
        Me.TextBoxParentMember.ReadOnly = True
        Me.TextBoxParentMember.Width = 300
        '
        'ButtonHierarchies
        '
        Me.ButtonHierarchies.Name = "ButtonHierarchies"
        Me.ButtonHierarchies.Text = "Select..."
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Formula (MDX)"
        '
        'FormNamedSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(648, 511)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.CommandDockLeft)
        Me.Controls.Add(Me.CVSTatusBar)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormNamedSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Named Set"
        Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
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
