Namespace Win.OLAP.Source
Partial Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuFind = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuFileApply = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuEditSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuEditCheckAll = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuEditUncheckAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuEditDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuEditDeleteSelectedItems = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuEditDeleteCheckedItems = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuEditDeleteUncheckedItems = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.C1CommandDock1 = New C1.Win.C1Command.C1CommandDock
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab
        Me.TPCubeObjects = New C1.Win.C1Command.C1DockingTabPage
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl
        Me.PageSimple = New Cydalio.Win.Controls.CPTabPage
        Me.tvAvailableMembers = New System.Windows.Forms.TreeView
        Me.PageAdvance = New Cydalio.Win.Controls.CPTabPage
        Me.tvAvailableLevels = New System.Windows.Forms.TreeView
        Me.SPSelectedMembers = New Cydalio.Win.Controls.SmartPanel
        Me.lvSelectedMembers = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.CpHeader1 = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.MainMenu.SuspendLayout()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDock1.SuspendLayout()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLeft.SuspendLayout()
        Me.TPCubeObjects.SuspendLayout()
        Me.PageAdvance.SuspendLayout()
        Me.PageSimple.SuspendLayout()
        Me.SPSelectedMembers.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.ToolStripMenuItem1})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(642, 24)
        Me.MainMenu.TabIndex = 8
        Me.MainMenu.Text = "MenuStrip1"
        '
        'MenuFile
        '
        Me.MenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFind, Me.ToolStripSeparator1, Me.MenuFileApply, Me.ToolStripSeparator2, Me.MenuFileSave, Me.ToolStripSeparator3, Me.MenuFileExit})
        Me.MenuFile.Name = "MenuFIle"
        Me.MenuFile.Size = New System.Drawing.Size(35, 20)
        Me.MenuFile.Text = "File"
        '
        'MenuFind
        '
        Me.MenuFind.Name = "MenuFind"
        Me.MenuFind.Size = New System.Drawing.Size(143, 22)
        Me.MenuFind.Text = "Find"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(140, 6)
        '
        'MenuFileApply
        '
        Me.MenuFileApply.Enabled = False
        Me.MenuFileApply.Name = "MenuFileApply"
        Me.MenuFileApply.Size = New System.Drawing.Size(143, 22)
        Me.MenuFileApply.Text = "Apply and Exit"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(140, 6)
        '
        'MenuFileSave
        '
        Me.MenuFileSave.Enabled = False
        Me.MenuFileSave.Name = "MenuFileSave"
        Me.MenuFileSave.Size = New System.Drawing.Size(143, 22)
        Me.MenuFileSave.Text = "Save..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(140, 6)
        '
        'MenuFileExit
        '
        Me.MenuFileExit.Name = "MenuFileExit"
        Me.MenuFileExit.Size = New System.Drawing.Size(143, 22)
        Me.MenuFileExit.Text = "Exit"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEditSelectAll, Me.ToolStripSeparator4, Me.MenuEditCheckAll, Me.MenuEditUncheckAll, Me.ToolStripSeparator5, Me.MenuEditDelete})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(37, 20)
        Me.ToolStripMenuItem1.Text = "Edit"
        '
        'MenuEditSelectAll
        '
        Me.MenuEditSelectAll.Enabled = False
        Me.MenuEditSelectAll.Name = "MenuEditSelectAll"
        Me.MenuEditSelectAll.Size = New System.Drawing.Size(128, 22)
        Me.MenuEditSelectAll.Text = "Select All"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(125, 6)
        '
        'MenuEditCheckAll
        '
        Me.MenuEditCheckAll.Enabled = False
        Me.MenuEditCheckAll.Name = "MenuEditCheckAll"
        Me.MenuEditCheckAll.Size = New System.Drawing.Size(128, 22)
        Me.MenuEditCheckAll.Text = "Check All"
        '
        'MenuEditUncheckAll
        '
        Me.MenuEditUncheckAll.Enabled = False
        Me.MenuEditUncheckAll.Name = "MenuEditUncheckAll"
        Me.MenuEditUncheckAll.Size = New System.Drawing.Size(128, 22)
        Me.MenuEditUncheckAll.Text = "Uncheck All"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(125, 6)
        '
        'MenuEditDelete
        '
        Me.MenuEditDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEditDeleteSelectedItems, Me.MenuEditDeleteCheckedItems, Me.MenuEditDeleteUncheckedItems})
        Me.MenuEditDelete.Enabled = False
        Me.MenuEditDelete.Name = "MenuEditDelete"
        Me.MenuEditDelete.Size = New System.Drawing.Size(128, 22)
        Me.MenuEditDelete.Text = "Delete"
        '
        'MenuEditDeleteSelectedItems
        '
        Me.MenuEditDeleteSelectedItems.Enabled = False
        Me.MenuEditDeleteSelectedItems.Name = "MenuEditDeleteSelectedItems"
        Me.MenuEditDeleteSelectedItems.Size = New System.Drawing.Size(156, 22)
        Me.MenuEditDeleteSelectedItems.Text = "Selected Items"
        '
        'MenuEditDeleteCheckedItems
        '
        Me.MenuEditDeleteCheckedItems.Enabled = False
        Me.MenuEditDeleteCheckedItems.Name = "MenuEditDeleteCheckedItems"
        Me.MenuEditDeleteCheckedItems.Size = New System.Drawing.Size(156, 22)
        Me.MenuEditDeleteCheckedItems.Text = "Checked Items"
        '
        'MenuEditDeleteUncheckedItems
        '
        Me.MenuEditDeleteUncheckedItems.Enabled = False
        Me.MenuEditDeleteUncheckedItems.Name = "MenuEditDeleteUncheckedItems"
        Me.MenuEditDeleteUncheckedItems.Size = New System.Drawing.Size(156, 22)
        Me.MenuEditDeleteUncheckedItems.Text = "Unchecked Items"
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 496)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(642, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Text = "Help"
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
        'C1CommandDock1
        '
        Me.C1CommandDock1.Controls.Add(Me.TabLeft)
        Me.C1CommandDock1.Dock = System.Windows.Forms.DockStyle.Left
        Me.C1CommandDock1.Id = 1
        Me.C1CommandDock1.Location = New System.Drawing.Point(0, 24)
        Me.C1CommandDock1.Name = "C1CommandDock1"
        Me.C1CommandDock1.Size = New System.Drawing.Size(200, 472)
        '
        'TabLeft
        '
        Me.TabLeft.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabLeft.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabLeft.CanAutoHide = True
        Me.TabLeft.CanMoveTabs = True
        Me.TabLeft.Controls.Add(Me.TPCubeObjects)
        Me.TabLeft.Location = New System.Drawing.Point(0, 0)
        Me.TabLeft.Name = "TabLeft"
        Me.TabLeft.Size = New System.Drawing.Size(200, 472)
        Me.TabLeft.TabIndex = 0
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabLeft.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        '
        'TPCubeObjects
        '
        Me.TPCubeObjects.Controls.Add(Me.TabCubeObjects)
        Me.TPCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.TPCubeObjects.Name = "TPCubeObjects"
        Me.TPCubeObjects.Size = New System.Drawing.Size(197, 447)
        Me.TPCubeObjects.TabIndex = 2
        Me.TPCubeObjects.Text = "Cube Objects"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabCubeObjects.BorderVisible = True
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.DarkColor
        Me.TabCubeObjects.ControlBottomOffset = 0
        Me.TabCubeObjects.ControlLeftOffset = 0
        Me.TabCubeObjects.ControlRightOffset = 0
        Me.TabCubeObjects.ControlTopOffset = 0
        Me.TabCubeObjects.Controls.Add(Me.PageSimple)
        Me.TabCubeObjects.Controls.Add(Me.PageAdvance)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawGradient = False
        Me.TabCubeObjects.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabCubeObjects.FlatLook = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.ForeColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabCubeObjects.GradientColor = System.Drawing.Color.White
        Me.TabCubeObjects.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabCubeObjects.HotTrack = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.TabCubeObjects.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.DarkColor
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.RoundedTabs = False
        Me.TabCubeObjects.ScrollButtons = True
        Me.TabCubeObjects.SelectedPageIndex = 0
        Me.TabCubeObjects.SelectedTabPage = Me.PageSimple
        Me.TabCubeObjects.ShowTabs = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 447)
        Me.TabCubeObjects.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.XP
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCubeObjects.TabBorderColor = System.Drawing.Color.White
        Me.TabCubeObjects.TabForeColor = System.Drawing.Color.Black
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.OutlookStyle
        Me.TabCubeObjects.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabCubeObjects.TextSelectedColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageAdvance
        '
        Me.PageAdvance.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageAdvance.BorderColor = System.Drawing.Color.Empty
        Me.PageAdvance.CaptionColor = System.Drawing.Color.Empty
        Me.PageAdvance.CloseImage = Nothing
        Me.PageAdvance.Controls.Add(Me.tvAvailableLevels)
        Me.PageAdvance.HeaderRectangle = New System.Drawing.Rectangle(1, 423, 195, 23)
        Me.PageAdvance.Icon = Nothing
        Me.PageAdvance.Image = Nothing
        Me.PageAdvance.Location = New System.Drawing.Point(0, 0)
        Me.PageAdvance.Name = "PageAdvance"
        Me.PageAdvance.Selected = False
        Me.PageAdvance.Size = New System.Drawing.Size(195, 399)
        Me.PageAdvance.SmartBorder3D = Nothing
        Me.PageAdvance.TabIndex = 0
        Me.PageAdvance.Text = "Advance (Levels)"
        Me.PageAdvance.ToolTip = ""
        '
        'tvAvailableLevels
        '
        Me.tvAvailableLevels.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvAvailableLevels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvAvailableLevels.Location = New System.Drawing.Point(0, 0)
        Me.tvAvailableLevels.Name = "tvAvailableLevels"
        Me.tvAvailableLevels.ShowLines = False
        Me.tvAvailableLevels.Size = New System.Drawing.Size(195, 399)
        Me.tvAvailableLevels.TabIndex = 8
        '
        'PageSimple
        '
        Me.PageSimple.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageSimple.BorderColor = System.Drawing.Color.Empty
        Me.PageSimple.CaptionColor = System.Drawing.Color.Empty
        Me.PageSimple.CloseImage = Nothing
        Me.PageSimple.Controls.Add(Me.tvAvailableMembers)
        Me.PageSimple.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageSimple.Icon = Nothing
        Me.PageSimple.Image = Nothing
        Me.PageSimple.Location = New System.Drawing.Point(0, 0)
        Me.PageSimple.Name = "PageSimple"
        Me.PageSimple.Selected = True
        Me.PageSimple.Size = New System.Drawing.Size(195, 399)
        Me.PageSimple.SmartBorder3D = Nothing
        Me.PageSimple.TabIndex = 1
        Me.PageSimple.Text = "Simple (Members)"
        Me.PageSimple.ToolTip = ""
        '
        'tvAvailableMembers
        '
        Me.tvAvailableMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvAvailableMembers.CheckBoxes = True
        Me.tvAvailableMembers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvAvailableMembers.HotTracking = True
        Me.tvAvailableMembers.Location = New System.Drawing.Point(0, 0)
        Me.tvAvailableMembers.Name = "tvAvailableMembers"
        Me.tvAvailableMembers.ShowLines = False
        Me.tvAvailableMembers.Size = New System.Drawing.Size(195, 399)
        Me.tvAvailableMembers.TabIndex = 7
        '
        'SPSelectedMembers
        '
        Me.SPSelectedMembers.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPSelectedMembers.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.DarkColor
        Me.SPSelectedMembers.ControlLeftOffset = 0
        Me.SPSelectedMembers.ControlRightOffset = 0
        Me.SPSelectedMembers.ControlTopOffset = 0
        Me.SPSelectedMembers.Controls.Add(Me.lvSelectedMembers)
        Me.SPSelectedMembers.CornerRadius = 0
        Me.SPSelectedMembers.CPHeaders.Add(Me.CpHeader1)
        Me.SPSelectedMembers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPSelectedMembers.DrawGradient = False
        Me.SPSelectedMembers.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPSelectedMembers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPSelectedMembers.ShowHeaders = True
        Me.SPSelectedMembers.Indent = 0
        Me.SPSelectedMembers.Location = New System.Drawing.Point(200, 24)
        Me.SPSelectedMembers.Name = "SPSelectedMembers"
        Me.SPSelectedMembers.PanelCaption = ""
        Me.SPSelectedMembers.PanelId = "_D626444-E1A2-42B1-91D2-89B3A578243"
        Me.SPSelectedMembers.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPSelectedMembers.Resizable = True
        Me.SPSelectedMembers.ShowCaption = False
        Me.SPSelectedMembers.Size = New System.Drawing.Size(442, 472)
        Me.SPSelectedMembers.SmartBorder3D = Nothing
        Me.SPSelectedMembers.TabIndex = 13
        '
        'lvSelectedMembers
        '
        Me.lvSelectedMembers.AllowDrop = True
        Me.lvSelectedMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSelectedMembers.CheckBoxes = True
        Me.lvSelectedMembers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvSelectedMembers.FullRowSelect = True
        Me.lvSelectedMembers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSelectedMembers.Location = New System.Drawing.Point(0, 21)
        Me.lvSelectedMembers.MultiSelect = False
        Me.lvSelectedMembers.Name = "lvSelectedMembers"
        Me.lvSelectedMembers.Size = New System.Drawing.Size(442, 451)
        Me.lvSelectedMembers.TabIndex = 14
        Me.lvSelectedMembers.UseCompatibleStateImageBehavior = False
        Me.lvSelectedMembers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 345
        '
        'CpHeader1
        '
        Me.CpHeader1.BackColor1 = System.Drawing.Color.Empty
        Me.CpHeader1.BorderColor = System.Drawing.Color.Empty
        Me.CpHeader1.DrawBounds = New System.Drawing.Rectangle(0, 0, 442, 21)
        Me.CpHeader1.Description = ""
        Me.CpHeader1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CpHeader1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CpHeader1.GlyphImage = Nothing
        Me.CpHeader1.HeaderBackImage = Nothing
        Me.CpHeader1.HeaderBorder = True
        Me.CpHeader1.HeaderCornerRadius = 5
        Me.CpHeader1.HeaderCustomDraw = False
        Me.CpHeader1.HeaderDashedBorder = False
        Me.CpHeader1.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Office2007
        Me.CpHeader1.SmartBorder3D = Nothing
        Me.CpHeader1.Text = "Selected members"
        Me.CpHeader1.ToolTip = ""
        '
        'DialogDesignHierarchy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(642, 519)
        Me.ControlBox = False
        Me.Controls.Add(Me.SPSelectedMembers)
        Me.Controls.Add(Me.C1CommandDock1)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogDesignHierarchy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Design Hierarchy Members"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDock1.ResumeLayout(False)
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLeft.ResumeLayout(False)
        Me.TPCubeObjects.ResumeLayout(False)
        Me.PageAdvance.ResumeLayout(False)
        Me.PageSimple.ResumeLayout(False)
        Me.SPSelectedMembers.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CpHeader1 As Cydalio.Win.Controls.CPHeader
End Class
End Namespace
