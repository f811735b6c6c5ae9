Imports Cydalio.Common.Constants

Partial Public Class DockStartPage
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Common.ILicense

#Region "Windows Form Designer generated code "
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.sp0 = New StartPageExplorer()
        Me.sp1 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.sp2 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.spnHeader1 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.sp3 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.spnHeader2 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.sp4 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.spnHeader3 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.sp5 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.spnHeader4 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.sp6 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.spnHeader5 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.sp7 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.spnHeader6 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.CMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabMain.Controls.Add(Me.C1DockingTabPage1)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.ShowSingleTab = False
        Me.TabMain.Size = New System.Drawing.Size(575, 500)
        Me.TabMain.TabIndex = 0
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.TabMain.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.sp0)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(573, 498)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Page1"
        '
        'sp0
        '
        Me.sp0.AutoScroll = True
        Me.sp0.ColorBack = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.sp0.ColorBackGradient = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.sp0.ColorBorder = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.sp0.ColorSchema = ColorSchemaEnum.Blue
        Me.sp0.DisplaySize = New System.Drawing.Size(573, 378)
        Me.sp0.DisplayLocation = New System.Drawing.Point(0, 0)
        Me.sp0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sp0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.sp0.LinearGradientMode = Cydalio.Win.Controls.SuperLinearGradientMode.None
        Me.sp0.Location = New System.Drawing.Point(0, 0)
        Me.sp0.Name = "StartPageExplorer"
        Me.sp0.Size = New System.Drawing.Size(573, 498)
        Me.sp0.NodeSize = Cydalio.Win.Controls.SPNodeSizeEnum.Normal
        Me.sp0.Items.Add(Me.sp1)
        Me.sp0.Items.Add(Me.sp2)
        Me.sp0.Items.Add(Me.sp3)
        Me.sp0.Items.Add(Me.sp4)
        Me.sp0.Items.Add(Me.sp5)
        Me.sp0.Items.Add(Me.sp6)
        Me.sp0.Items.Add(Me.sp7)
        Me.sp0.TabIndex = 0
        '
        'sp1
        '
        Me.sp1.Bounds = New System.Drawing.Rectangle(0, 0, 573, 44)
        Me.sp1.Selected = False
        Me.sp1.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.sp1.LevelIndex = 0
        Me.sp1.Collapsed = False
        Me.sp1.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Title
        '
        'sp2
        '
        Me.sp2.Bounds = New System.Drawing.Rectangle(0, 54, 573, 44)
        Me.sp2.Selected = False
        Me.sp2.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.sp2.LevelIndex = 1
        Me.sp2.Collapsed = False
        Me.sp2.Items.Add(Me.spnHeader1)
        Me.sp2.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.StartUp
        '
        'spnHeader1
        '
        Me.spnHeader1.ColorBackStart = System.Drawing.Color.SteelBlue
        Me.spnHeader1.ColorBackEnd = System.Drawing.Color.RoyalBlue
        Me.spnHeader1.Checked = False
        Me.spnHeader1.ColorBorder = System.Drawing.Color.MidnightBlue
        Me.spnHeader1.Bounds = New System.Drawing.Rectangle(0, 55, 122, 42)
        Me.spnHeader1.Selected = False
        Me.spnHeader1.Text = "Start up reports"
        Me.spnHeader1.Image = Nothing
        Me.spnHeader1.TextBounds = New System.Drawing.Rectangle(5, 55, 122, 42)
        Me.spnHeader1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.spnHeader1.ForeColor = System.Drawing.Color.White
        Me.spnHeader1.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.spnHeader1.SuperToolTip = Nothing
        Me.spnHeader1.ImageHover = Nothing
        Me.spnHeader1.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.spnHeader1.ImageSpacing = 3
        Me.spnHeader1.NodeIndex = 0
        Me.spnHeader1.Expanded = False
        Me.spnHeader1.Value = 0.0R
        Me.spnHeader1.ParentLevel = Me.sp2
        Me.spnHeader1.Report = Nothing
        Me.spnHeader1.Description = ""
        Me.spnHeader1.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.spnHeader1.PreviousValue = 0.0R
        '
        'sp3
        '
        Me.sp3.Bounds = New System.Drawing.Rectangle(0, 108, 573, 44)
        Me.sp3.Selected = False
        Me.sp3.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.sp3.LevelIndex = 2
        Me.sp3.Collapsed = False
        Me.sp3.Items.Add(Me.spnHeader2)
        Me.sp3.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'spnHeader2
        '
        Me.spnHeader2.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.spnHeader2.ColorBackEnd = System.Drawing.Color.Lavender
        Me.spnHeader2.Checked = False
        Me.spnHeader2.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.spnHeader2.Bounds = New System.Drawing.Rectangle(0, 109, 122, 42)
        Me.spnHeader2.Selected = False
        Me.spnHeader2.Text = "Report Group 1"
        Me.spnHeader2.Image = Nothing
        Me.spnHeader2.TextBounds = New System.Drawing.Rectangle(5, 109, 122, 42)
        Me.spnHeader2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.spnHeader2.ForeColor = System.Drawing.Color.Navy
        Me.spnHeader2.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.spnHeader2.SuperToolTip = Nothing
        Me.spnHeader2.ImageHover = Nothing
        Me.spnHeader2.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.spnHeader2.ImageSpacing = 3
        Me.spnHeader2.NodeIndex = 0
        Me.spnHeader2.Expanded = False
        Me.spnHeader2.Value = 0.0R
        Me.spnHeader2.ParentLevel = Me.sp3
        Me.spnHeader2.Report = Nothing
        Me.spnHeader2.Description = ""
        Me.spnHeader2.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.spnHeader2.PreviousValue = 0.0R
        '
        'sp4
        '
        Me.sp4.Bounds = New System.Drawing.Rectangle(0, 162, 573, 44)
        Me.sp4.Selected = False
        Me.sp4.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.sp4.LevelIndex = 3
        Me.sp4.Collapsed = False
        Me.sp4.Items.Add(Me.spnHeader3)
        Me.sp4.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'spnHeader3
        '
        Me.spnHeader3.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.spnHeader3.ColorBackEnd = System.Drawing.Color.Lavender
        Me.spnHeader3.Checked = False
        Me.spnHeader3.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.spnHeader3.Bounds = New System.Drawing.Rectangle(0, 163, 122, 42)
        Me.spnHeader3.Selected = False
        Me.spnHeader3.Text = "Report Group 2"
        Me.spnHeader3.Image = Nothing
        Me.spnHeader3.TextBounds = New System.Drawing.Rectangle(5, 163, 122, 42)
        Me.spnHeader3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.spnHeader3.ForeColor = System.Drawing.Color.Navy
        Me.spnHeader3.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.spnHeader3.SuperToolTip = Nothing
        Me.spnHeader3.ImageHover = Nothing
        Me.spnHeader3.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.spnHeader3.ImageSpacing = 3
        Me.spnHeader3.NodeIndex = 0
        Me.spnHeader3.Expanded = False
        Me.spnHeader3.Value = 0.0R
        Me.spnHeader3.ParentLevel = Me.sp4
        Me.spnHeader3.Report = Nothing
        Me.spnHeader3.Description = ""
        Me.spnHeader3.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.spnHeader3.PreviousValue = 0.0R
        '
        'sp5
        '
        Me.sp5.Bounds = New System.Drawing.Rectangle(0, 216, 573, 44)
        Me.sp5.Selected = False
        Me.sp5.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.sp5.LevelIndex = 4
        Me.sp5.Collapsed = False
        Me.sp5.Items.Add(Me.spnHeader4)
        Me.sp5.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'spnHeader4
        '
        Me.spnHeader4.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.spnHeader4.ColorBackEnd = System.Drawing.Color.Lavender
        Me.spnHeader4.Checked = False
        Me.spnHeader4.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.spnHeader4.Bounds = New System.Drawing.Rectangle(0, 217, 122, 42)
        Me.spnHeader4.Selected = False
        Me.spnHeader4.Text = "Report Group 3"
        Me.spnHeader4.Image = Nothing
        Me.spnHeader4.TextBounds = New System.Drawing.Rectangle(5, 217, 122, 42)
        Me.spnHeader4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.spnHeader4.ForeColor = System.Drawing.Color.Navy
        Me.spnHeader4.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.spnHeader4.SuperToolTip = Nothing
        Me.spnHeader4.ImageHover = Nothing
        Me.spnHeader4.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.spnHeader4.ImageSpacing = 3
        Me.spnHeader4.NodeIndex = 0
        Me.spnHeader4.Expanded = False
        Me.spnHeader4.Value = 0.0R
        Me.spnHeader4.ParentLevel = Me.sp5
        Me.spnHeader4.Report = Nothing
        Me.spnHeader4.Description = ""
        Me.spnHeader4.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.spnHeader4.PreviousValue = 0.0R
        '
        'sp6
        '
        Me.sp6.Bounds = New System.Drawing.Rectangle(0, 270, 573, 44)
        Me.sp6.Selected = False
        Me.sp6.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.sp6.LevelIndex = 5
        Me.sp6.Collapsed = False
        Me.sp6.Items.Add(Me.spnHeader5)
        Me.sp6.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'spnHeader5
        '
        Me.spnHeader5.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.spnHeader5.ColorBackEnd = System.Drawing.Color.Lavender
        Me.spnHeader5.Checked = False
        Me.spnHeader5.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.spnHeader5.Bounds = New System.Drawing.Rectangle(0, 271, 122, 42)
        Me.spnHeader5.Selected = False
        Me.spnHeader5.Text = "Report Group 4"
        Me.spnHeader5.Image = Nothing
        Me.spnHeader5.TextBounds = New System.Drawing.Rectangle(5, 271, 122, 42)
        Me.spnHeader5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.spnHeader5.ForeColor = System.Drawing.Color.Navy
        Me.spnHeader5.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.spnHeader5.SuperToolTip = Nothing
        Me.spnHeader5.ImageHover = Nothing
        Me.spnHeader5.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.spnHeader5.ImageSpacing = 3
        Me.spnHeader5.NodeIndex = 0
        Me.spnHeader5.Expanded = False
        Me.spnHeader5.Value = 0.0R
        Me.spnHeader5.ParentLevel = Me.sp6
        Me.spnHeader5.Report = Nothing
        Me.spnHeader5.Description = ""
        Me.spnHeader5.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.spnHeader5.PreviousValue = 0.0R
        '
        'sp7
        '
        Me.sp7.Bounds = New System.Drawing.Rectangle(0, 324, 573, 44)
        Me.sp7.Selected = False
        Me.sp7.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.sp7.LevelIndex = 6
        Me.sp7.Collapsed = False
        Me.sp7.Items.Add(Me.spnHeader6)
        Me.sp7.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'spnHeader6
        '
        Me.spnHeader6.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.spnHeader6.ColorBackEnd = System.Drawing.Color.Lavender
        Me.spnHeader6.Checked = False
        Me.spnHeader6.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.spnHeader6.Bounds = New System.Drawing.Rectangle(0, 325, 122, 42)
        Me.spnHeader6.Selected = False
        Me.spnHeader6.Text = "Report Group 5"
        Me.spnHeader6.Image = Nothing
        Me.spnHeader6.TextBounds = New System.Drawing.Rectangle(5, 325, 122, 42)
        Me.spnHeader6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.spnHeader6.ForeColor = System.Drawing.Color.Navy
        Me.spnHeader6.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.spnHeader6.SuperToolTip = Nothing
        Me.spnHeader6.ImageHover = Nothing
        Me.spnHeader6.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.spnHeader6.ImageSpacing = 3
        Me.spnHeader6.NodeIndex = 0
        Me.spnHeader6.Expanded = False
        Me.spnHeader6.Value = 0.0R
        Me.spnHeader6.ParentLevel = Me.sp7
        Me.spnHeader6.Report = Nothing
        Me.spnHeader6.Description = ""
        Me.spnHeader6.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.spnHeader6.PreviousValue = 0.0R
        '
        'CMenu
        '
        Me.CMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CMenu.Name = "CMenu"
        Me.CMenu.Size = New System.Drawing.Size(61, 4)
        '
        'DockStartPage
        '
        Me.Size = New System.Drawing.Size(575, 500)
        Me.Controls.Add(Me.TabMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DCStartPage"
        Me.Text = "Start Page"
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
