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
        Me.StartPageExplorer = New StartPageExplorer()
        Me.SPLHeader = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.SPLStartUp = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.SPNStartUpReportGroup = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.SPL1 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.SPNReportGroup1 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.SPL2 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.SPNReportGroup2 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.SPL3 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.SPNReportGroup3 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.SPL4 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.SPNReportGroup4 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.SPL5 = New Cydalio.Win.Controls.StartPageLevel(Me.components)
        Me.SPNReportGroup5 = New Cydalio.Win.Controls.StartPageNode(Me.components)
        Me.PopupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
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
        Me.C1DockingTabPage1.Controls.Add(Me.StartPageExplorer)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(573, 498)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Page1"
        '
        'StartPageExplorer
        '
        Me.StartPageExplorer.AutoScroll = True
        Me.StartPageExplorer.ColorBack = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.StartPageExplorer.ColorBackGradient = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.StartPageExplorer.ColorBorder = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.StartPageExplorer.ColorSchema = ColorSchemaEnum.Blue
        Me.StartPageExplorer.DisplaySize = New System.Drawing.Size(573, 378)
        Me.StartPageExplorer.DisplayLocation = New System.Drawing.Point(0, 0)
        Me.StartPageExplorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartPageExplorer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartPageExplorer.LinearGradientMode = Cydalio.Win.Controls.SuperLinearGradientMode.None
        Me.StartPageExplorer.Location = New System.Drawing.Point(0, 0)
        Me.StartPageExplorer.Name = "StartPageExplorer"
        Me.StartPageExplorer.Size = New System.Drawing.Size(573, 498)
        Me.StartPageExplorer.NodeSize = Cydalio.Win.Controls.SPNodeSizeEnum.Normal
        Me.StartPageExplorer.Items.Add(Me.SPLHeader)
        Me.StartPageExplorer.Items.Add(Me.SPLStartUp)
        Me.StartPageExplorer.Items.Add(Me.SPL1)
        Me.StartPageExplorer.Items.Add(Me.SPL2)
        Me.StartPageExplorer.Items.Add(Me.SPL3)
        Me.StartPageExplorer.Items.Add(Me.SPL4)
        Me.StartPageExplorer.Items.Add(Me.SPL5)
        Me.StartPageExplorer.TabIndex = 0
        '
        'SPLHeader
        '
        Me.SPLHeader.Bounds = New System.Drawing.Rectangle(0, 0, 573, 44)
        Me.SPLHeader.Selected = False
        Me.SPLHeader.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.SPLHeader.LevelIndex = 0
        Me.SPLHeader.Collapsed = False
        Me.SPLHeader.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Title
        '
        'SPLStartUp
        '
        Me.SPLStartUp.Bounds = New System.Drawing.Rectangle(0, 54, 573, 44)
        Me.SPLStartUp.Selected = False
        Me.SPLStartUp.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.SPLStartUp.LevelIndex = 1
        Me.SPLStartUp.Collapsed = False
        Me.SPLStartUp.Items.Add(Me.SPNStartUpReportGroup)
        Me.SPLStartUp.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.StartUp
        '
        'SPNStartUpReportGroup
        '
        Me.SPNStartUpReportGroup.ColorBackStart = System.Drawing.Color.SteelBlue
        Me.SPNStartUpReportGroup.ColorBackEnd = System.Drawing.Color.RoyalBlue
        Me.SPNStartUpReportGroup.Checked = False
        Me.SPNStartUpReportGroup.ColorBorder = System.Drawing.Color.MidnightBlue
        Me.SPNStartUpReportGroup.Bounds = New System.Drawing.Rectangle(0, 55, 122, 42)
        Me.SPNStartUpReportGroup.Selected = False
        Me.SPNStartUpReportGroup.Text = "Start up reports"
        Me.SPNStartUpReportGroup.Image = Nothing
        Me.SPNStartUpReportGroup.TextBounds = New System.Drawing.Rectangle(5, 55, 122, 42)
        Me.SPNStartUpReportGroup.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNStartUpReportGroup.ForeColor = System.Drawing.Color.White
        Me.SPNStartUpReportGroup.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNStartUpReportGroup.SuperToolTip = Nothing
        Me.SPNStartUpReportGroup.ImageHover = Nothing
        Me.SPNStartUpReportGroup.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNStartUpReportGroup.ImageSpacing = 3
        Me.SPNStartUpReportGroup.NodeIndex = 0
        Me.SPNStartUpReportGroup.Expanded = False
        Me.SPNStartUpReportGroup.Value = 0.0R
        Me.SPNStartUpReportGroup.ParentLevel = Me.SPLStartUp
        Me.SPNStartUpReportGroup.Report = Nothing
        Me.SPNStartUpReportGroup.Description = ""
        Me.SPNStartUpReportGroup.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.SPNStartUpReportGroup.PreviousValue = 0.0R
        '
        'SPL1
        '
        Me.SPL1.Bounds = New System.Drawing.Rectangle(0, 108, 573, 44)
        Me.SPL1.Selected = False
        Me.SPL1.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.SPL1.LevelIndex = 2
        Me.SPL1.Collapsed = False
        Me.SPL1.Items.Add(Me.SPNReportGroup1)
        Me.SPL1.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'SPNReportGroup1
        '
        Me.SPNReportGroup1.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup1.ColorBackEnd = System.Drawing.Color.Lavender
        Me.SPNReportGroup1.Checked = False
        Me.SPNReportGroup1.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup1.Bounds = New System.Drawing.Rectangle(0, 109, 122, 42)
        Me.SPNReportGroup1.Selected = False
        Me.SPNReportGroup1.Text = "Report Group 1"
        Me.SPNReportGroup1.Image = Nothing
        Me.SPNReportGroup1.TextBounds = New System.Drawing.Rectangle(5, 109, 122, 42)
        Me.SPNReportGroup1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup1.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup1.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup1.SuperToolTip = Nothing
        Me.SPNReportGroup1.ImageHover = Nothing
        Me.SPNReportGroup1.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup1.ImageSpacing = 3
        Me.SPNReportGroup1.NodeIndex = 0
        Me.SPNReportGroup1.Expanded = False
        Me.SPNReportGroup1.Value = 0.0R
        Me.SPNReportGroup1.ParentLevel = Me.SPL1
        Me.SPNReportGroup1.Report = Nothing
        Me.SPNReportGroup1.Description = ""
        Me.SPNReportGroup1.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.SPNReportGroup1.PreviousValue = 0.0R
        '
        'SPL2
        '
        Me.SPL2.Bounds = New System.Drawing.Rectangle(0, 162, 573, 44)
        Me.SPL2.Selected = False
        Me.SPL2.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.SPL2.LevelIndex = 3
        Me.SPL2.Collapsed = False
        Me.SPL2.Items.Add(Me.SPNReportGroup2)
        Me.SPL2.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'SPNReportGroup2
        '
        Me.SPNReportGroup2.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup2.ColorBackEnd = System.Drawing.Color.Lavender
        Me.SPNReportGroup2.Checked = False
        Me.SPNReportGroup2.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup2.Bounds = New System.Drawing.Rectangle(0, 163, 122, 42)
        Me.SPNReportGroup2.Selected = False
        Me.SPNReportGroup2.Text = "Report Group 2"
        Me.SPNReportGroup2.Image = Nothing
        Me.SPNReportGroup2.TextBounds = New System.Drawing.Rectangle(5, 163, 122, 42)
        Me.SPNReportGroup2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup2.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup2.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup2.SuperToolTip = Nothing
        Me.SPNReportGroup2.ImageHover = Nothing
        Me.SPNReportGroup2.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup2.ImageSpacing = 3
        Me.SPNReportGroup2.NodeIndex = 0
        Me.SPNReportGroup2.Expanded = False
        Me.SPNReportGroup2.Value = 0.0R
        Me.SPNReportGroup2.ParentLevel = Me.SPL2
        Me.SPNReportGroup2.Report = Nothing
        Me.SPNReportGroup2.Description = ""
        Me.SPNReportGroup2.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.SPNReportGroup2.PreviousValue = 0.0R
        '
        'SPL3
        '
        Me.SPL3.Bounds = New System.Drawing.Rectangle(0, 216, 573, 44)
        Me.SPL3.Selected = False
        Me.SPL3.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.SPL3.LevelIndex = 4
        Me.SPL3.Collapsed = False
        Me.SPL3.Items.Add(Me.SPNReportGroup3)
        Me.SPL3.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'SPNReportGroup3
        '
        Me.SPNReportGroup3.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup3.ColorBackEnd = System.Drawing.Color.Lavender
        Me.SPNReportGroup3.Checked = False
        Me.SPNReportGroup3.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup3.Bounds = New System.Drawing.Rectangle(0, 217, 122, 42)
        Me.SPNReportGroup3.Selected = False
        Me.SPNReportGroup3.Text = "Report Group 3"
        Me.SPNReportGroup3.Image = Nothing
        Me.SPNReportGroup3.TextBounds = New System.Drawing.Rectangle(5, 217, 122, 42)
        Me.SPNReportGroup3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup3.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup3.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup3.SuperToolTip = Nothing
        Me.SPNReportGroup3.ImageHover = Nothing
        Me.SPNReportGroup3.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup3.ImageSpacing = 3
        Me.SPNReportGroup3.NodeIndex = 0
        Me.SPNReportGroup3.Expanded = False
        Me.SPNReportGroup3.Value = 0.0R
        Me.SPNReportGroup3.ParentLevel = Me.SPL3
        Me.SPNReportGroup3.Report = Nothing
        Me.SPNReportGroup3.Description = ""
        Me.SPNReportGroup3.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.SPNReportGroup3.PreviousValue = 0.0R
        '
        'SPL4
        '
        Me.SPL4.Bounds = New System.Drawing.Rectangle(0, 270, 573, 44)
        Me.SPL4.Selected = False
        Me.SPL4.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.SPL4.LevelIndex = 5
        Me.SPL4.Collapsed = False
        Me.SPL4.Items.Add(Me.SPNReportGroup4)
        Me.SPL4.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'SPNReportGroup4
        '
        Me.SPNReportGroup4.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup4.ColorBackEnd = System.Drawing.Color.Lavender
        Me.SPNReportGroup4.Checked = False
        Me.SPNReportGroup4.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup4.Bounds = New System.Drawing.Rectangle(0, 271, 122, 42)
        Me.SPNReportGroup4.Selected = False
        Me.SPNReportGroup4.Text = "Report Group 4"
        Me.SPNReportGroup4.Image = Nothing
        Me.SPNReportGroup4.TextBounds = New System.Drawing.Rectangle(5, 271, 122, 42)
        Me.SPNReportGroup4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup4.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup4.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup4.SuperToolTip = Nothing
        Me.SPNReportGroup4.ImageHover = Nothing
        Me.SPNReportGroup4.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup4.ImageSpacing = 3
        Me.SPNReportGroup4.NodeIndex = 0
        Me.SPNReportGroup4.Expanded = False
        Me.SPNReportGroup4.Value = 0.0R
        Me.SPNReportGroup4.ParentLevel = Me.SPL4
        Me.SPNReportGroup4.Report = Nothing
        Me.SPNReportGroup4.Description = ""
        Me.SPNReportGroup4.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.SPNReportGroup4.PreviousValue = 0.0R
        '
        'SPL5
        '
        Me.SPL5.Bounds = New System.Drawing.Rectangle(0, 324, 573, 44)
        Me.SPL5.Selected = False
        Me.SPL5.HeaderBounds = New System.Drawing.Rectangle(-1, -1, -999, -999)
        Me.SPL5.LevelIndex = 6
        Me.SPL5.Collapsed = False
        Me.SPL5.Items.Add(Me.SPNReportGroup5)
        Me.SPL5.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
        '
        'SPNReportGroup5
        '
        Me.SPNReportGroup5.ColorBackStart = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup5.ColorBackEnd = System.Drawing.Color.Lavender
        Me.SPNReportGroup5.Checked = False
        Me.SPNReportGroup5.ColorBorder = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup5.Bounds = New System.Drawing.Rectangle(0, 325, 122, 42)
        Me.SPNReportGroup5.Selected = False
        Me.SPNReportGroup5.Text = "Report Group 5"
        Me.SPNReportGroup5.Image = Nothing
        Me.SPNReportGroup5.TextBounds = New System.Drawing.Rectangle(5, 325, 122, 42)
        Me.SPNReportGroup5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup5.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup5.SuperLinearGradientColorBack = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup5.SuperToolTip = Nothing
        Me.SPNReportGroup5.ImageHover = Nothing
        Me.SPNReportGroup5.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup5.ImageSpacing = 3
        Me.SPNReportGroup5.NodeIndex = 0
        Me.SPNReportGroup5.Expanded = False
        Me.SPNReportGroup5.Value = 0.0R
        Me.SPNReportGroup5.ParentLevel = Me.SPL5
        Me.SPNReportGroup5.Report = Nothing
        Me.SPNReportGroup5.Description = ""
        Me.SPNReportGroup5.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        Me.SPNReportGroup5.PreviousValue = 0.0R
        '
        'PopupMenu
        '
        Me.PopupMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PopupMenu.Name = "PopupMenu"
        Me.PopupMenu.Size = New System.Drawing.Size(61, 4)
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
