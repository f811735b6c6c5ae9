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
        Me.StartPageExplorer.ColorSchema = ColorSchemaEnum.Blue
        Me.StartPageExplorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartPageExplorer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartPageExplorer.Location = New System.Drawing.Point(0, 0)
        Me.StartPageExplorer.Name = "StartPageExplorer"
        Me.StartPageExplorer.Size = New System.Drawing.Size(573, 498)
        Me.StartPageExplorer.SPNodeSize = Cydalio.Win.Controls.SPNodeSizeEnum.NodeSizeMedium
        Me.StartPageExplorer.StartPageLevels.Add(Me.SPLHeader)
        Me.StartPageExplorer.StartPageLevels.Add(Me.SPLStartUp)
        Me.StartPageExplorer.StartPageLevels.Add(Me.SPL1)
        Me.StartPageExplorer.StartPageLevels.Add(Me.SPL2)
        Me.StartPageExplorer.StartPageLevels.Add(Me.SPL3)
        Me.StartPageExplorer.StartPageLevels.Add(Me.SPL4)
        Me.StartPageExplorer.StartPageLevels.Add(Me.SPL5)
        Me.StartPageExplorer.TabIndex = 0
        '
        'SPLHeader
        '
        Me.SPLHeader.Bounds = New System.Drawing.Rectangle(0, 0, 573, 44)
        Me.SPLHeader.Index = 0
        Me.SPLHeader.Type = Cydalio.Win.Controls.SPLevelTypeEnum.Header
        '
        'SPLStartUp
        '
        Me.SPLStartUp.Bounds = New System.Drawing.Rectangle(0, 54, 573, 44)
        Me.SPLStartUp.Index = 1
        Me.SPLStartUp.StartPageNodes.Add(Me.SPNStartUpReportGroup)
        Me.SPLStartUp.Type = Cydalio.Win.Controls.SPLevelTypeEnum.StartUp
        '
        'SPNStartUpReportGroup
        '
        Me.SPNStartUpReportGroup.BackColor1 = System.Drawing.Color.SteelBlue
        Me.SPNStartUpReportGroup.BackColor2 = System.Drawing.Color.RoyalBlue
        Me.SPNStartUpReportGroup.BorderColor = System.Drawing.Color.MidnightBlue
        Me.SPNStartUpReportGroup.Bounds = New System.Drawing.Rectangle(0, 55, 122, 42)
        Me.SPNStartUpReportGroup.Caption = "Start up reports"
        Me.SPNStartUpReportGroup.Image = Nothing
        Me.SPNStartUpReportGroup.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNStartUpReportGroup.ForeColor = System.Drawing.Color.White
        Me.SPNStartUpReportGroup.GradientMode = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNStartUpReportGroup.ToolTip = Nothing
        Me.SPNStartUpReportGroup.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNStartUpReportGroup.Index = 0
        Me.SPNStartUpReportGroup.Value = 0.0R
        Me.SPNStartUpReportGroup.StartPageLevel = Me.SPLStartUp
        Me.SPNStartUpReportGroup.Type = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        '
        'SPL1
        '
        Me.SPL1.Bounds = New System.Drawing.Rectangle(0, 108, 573, 44)
        Me.SPL1.Index = 2
        Me.SPL1.StartPageNodes.Add(Me.SPNReportGroup1)
        Me.SPL1.Type = Cydalio.Win.Controls.SPLevelTypeEnum.Report
        '
        'SPNReportGroup1
        '
        Me.SPNReportGroup1.BackColor1 = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup1.BackColor2 = System.Drawing.Color.Lavender
        Me.SPNReportGroup1.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup1.Bounds = New System.Drawing.Rectangle(0, 109, 122, 42)
        Me.SPNReportGroup1.Caption = "Report Group 1"
        Me.SPNReportGroup1.Image = Nothing
        Me.SPNReportGroup1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup1.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup1.GradientMode = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup1.ToolTip = Nothing
        Me.SPNReportGroup1.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup1.Index = 0
        Me.SPNReportGroup1.Value = 0.0R
        Me.SPNReportGroup1.StartPageLevel = Me.SPL1
        Me.SPNReportGroup1.Type = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        '
        'SPL2
        '
        Me.SPL2.Bounds = New System.Drawing.Rectangle(0, 162, 573, 44)
        Me.SPL2.Index = 3
        Me.SPL2.StartPageNodes.Add(Me.SPNReportGroup2)
        Me.SPL2.Type = Cydalio.Win.Controls.SPLevelTypeEnum.Report
        '
        'SPNReportGroup2
        '
        Me.SPNReportGroup2.BackColor1 = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup2.BackColor2 = System.Drawing.Color.Lavender
        Me.SPNReportGroup2.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup2.Bounds = New System.Drawing.Rectangle(0, 163, 122, 42)
        Me.SPNReportGroup2.Caption = "Report Group 2"
        Me.SPNReportGroup2.Image = Nothing
        Me.SPNReportGroup2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup2.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup2.GradientMode = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup2.ToolTip = Nothing
        Me.SPNReportGroup2.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup2.Index = 0
        Me.SPNReportGroup2.Value = 0.0R
        Me.SPNReportGroup2.StartPageLevel = Me.SPL2
        Me.SPNReportGroup2.Type = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        '
        'SPL3
        '
        Me.SPL3.Bounds = New System.Drawing.Rectangle(0, 216, 573, 44)
        Me.SPL3.Index = 4
        Me.SPL3.StartPageNodes.Add(Me.SPNReportGroup3)
        Me.SPL3.Type = Cydalio.Win.Controls.SPLevelTypeEnum.Report
        '
        'SPNReportGroup3
        '
        Me.SPNReportGroup3.BackColor1 = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup3.BackColor2 = System.Drawing.Color.Lavender
        Me.SPNReportGroup3.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup3.Bounds = New System.Drawing.Rectangle(0, 217, 122, 42)
        Me.SPNReportGroup3.Caption = "Report Group 3"
        Me.SPNReportGroup3.Image = Nothing
        Me.SPNReportGroup3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup3.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup3.GradientMode = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup3.ToolTip = Nothing
        Me.SPNReportGroup3.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup3.Index = 0
        Me.SPNReportGroup3.Value = 0.0R
        Me.SPNReportGroup3.StartPageLevel = Me.SPL3
        Me.SPNReportGroup3.Type = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        '
        'SPL4
        '
        Me.SPL4.Bounds = New System.Drawing.Rectangle(0, 270, 573, 44)
        Me.SPL4.Index = 5
        Me.SPL4.StartPageNodes.Add(Me.SPNReportGroup4)
        Me.SPL4.Type = Cydalio.Win.Controls.SPLevelTypeEnum.Report
        '
        'SPNReportGroup4
        '
        Me.SPNReportGroup4.BackColor1 = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup4.BackColor2 = System.Drawing.Color.Lavender
        Me.SPNReportGroup4.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup4.Bounds = New System.Drawing.Rectangle(0, 271, 122, 42)
        Me.SPNReportGroup4.Caption = "Report Group 4"
        Me.SPNReportGroup4.Image = Nothing
        Me.SPNReportGroup4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup4.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup4.GradientMode = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup4.ToolTip = Nothing
        Me.SPNReportGroup4.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup4.Index = 0
        Me.SPNReportGroup4.Value = 0.0R
        Me.SPNReportGroup4.StartPageLevel = Me.SPL4
        Me.SPNReportGroup4.Type = Cydalio.Win.Controls.SPNodeTypeEnum.Report
        '
        'SPL5
        '
        Me.SPL5.Bounds = New System.Drawing.Rectangle(0, 324, 573, 44)
        Me.SPL5.Index = 6
        Me.SPL5.StartPageNodes.Add(Me.SPNReportGroup5)
        Me.SPL5.Type = Cydalio.Win.Controls.SPLevelTypeEnum.Report
        '
        'SPNReportGroup5
        '
        Me.SPNReportGroup5.BackColor1 = System.Drawing.Color.AliceBlue
        Me.SPNReportGroup5.BackColor2 = System.Drawing.Color.Lavender
        Me.SPNReportGroup5.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.SPNReportGroup5.Bounds = New System.Drawing.Rectangle(0, 325, 122, 42)
        Me.SPNReportGroup5.Caption = "Report Group 5"
        Me.SPNReportGroup5.Image = Nothing
        Me.SPNReportGroup5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SPNReportGroup5.ForeColor = System.Drawing.Color.Navy
        Me.SPNReportGroup5.GradientMode = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
        Me.SPNReportGroup5.ToolTip = Nothing
        Me.SPNReportGroup5.ImagePosition = Cydalio.Win.Controls.ImagePosition.Left
        Me.SPNReportGroup5.Index = 0
        Me.SPNReportGroup5.Value = 0.0R
        Me.SPNReportGroup5.StartPageLevel = Me.SPL5
        Me.SPNReportGroup5.Type = Cydalio.Win.Controls.SPNodeTypeEnum.Report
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
