<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PowerTableCellExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabMain = New Cydalio.Win.Controls.CPTabControl
        Me.PageAxisXGraph = New Cydalio.Win.Controls.CPTabPage
        Me.PageAxisYGraph = New Cydalio.Win.Controls.CPTabPage
        Me.PageAxisXTable = New Cydalio.Win.Controls.CPTabPage
        Me.PageAxisYTable = New Cydalio.Win.Controls.CPTabPage
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabMain.BoldSelected = True
        Me.TabMain.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.RoyalGrey
        Me.TabMain.ControlBottomOffset = 0
        Me.TabMain.ControlLeftOffset = 0
        Me.TabMain.ControlRightOffset = 0
        Me.TabMain.ControlTopOffset = 0
        Me.TabMain.CPTabPages.Add(Me.PageAxisXGraph)
        Me.TabMain.CPTabPages.Add(Me.PageAxisYGraph)
        Me.TabMain.CPTabPages.Add(Me.PageAxisXTable)
        Me.TabMain.CPTabPages.Add(Me.PageAxisYTable)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.DrawBorder = False
        Me.TabMain.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabMain.DrawSeperator = True
        Me.TabMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabMain.HeaderEndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabMain.HeaderForeColor = System.Drawing.Color.White
        Me.TabMain.HeaderStartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabMain.HideTabs = False
        Me.TabMain.ImageList = Nothing
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.RoyalGrey
        Me.TabMain.Name = "TabMain"
        Me.TabMain.PositionTop = False
        Me.TabMain.RecordFocus = True
        Me.TabMain.SelectedPageIndex = 0
        Me.TabMain.SelectedTabPage = Me.PageAxisXGraph
        Me.TabMain.ShrinkPagesToFit = True
        Me.TabMain.Size = New System.Drawing.Size(200, 600)
        Me.TabMain.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.TranslucentVertical
        Me.TabMain.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabMain.TabBoxInnerColor = System.Drawing.Color.White
        Me.TabMain.TabBoxLineColor = System.Drawing.SystemColors.ControlDark
        Me.TabMain.TabIndex = 0
        Me.TabMain.TabLook = Cydalio.Win.Controls.TabLookEnum.Plain
        Me.TabMain.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabMain.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabMain.TextInactiveColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageAxisXGraph
        '
        Me.PageAxisXGraph.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageAxisXGraph.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageAxisXGraph.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageAxisXGraph.Control = Nothing
        Me.PageAxisXGraph.DrawBounds = New System.Drawing.Rectangle(1, 1, 198, 23)
        Me.PageAxisXGraph.Image = Nothing
        Me.PageAxisXGraph.ImageList = Nothing
        Me.PageAxisXGraph.Location = New System.Drawing.Point(0, 0)
        Me.PageAxisXGraph.Name = "PageAxisXGraph"
        Me.PageAxisXGraph.Selected = True
        Me.PageAxisXGraph.Size = New System.Drawing.Size(198, 506)
        Me.PageAxisXGraph.StartFocus = Nothing
        Me.PageAxisXGraph.TabIndex = 0
        Me.PageAxisXGraph.Title = "X-Axis Series Graph"
        Me.PageAxisXGraph.ToolTip = ""
        '
        'PageAxisYGraph
        '
        Me.PageAxisYGraph.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageAxisYGraph.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageAxisYGraph.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageAxisYGraph.Control = Nothing
        Me.PageAxisYGraph.DrawBounds = New System.Drawing.Rectangle(1, 530, 198, 23)
        Me.PageAxisYGraph.Image = Nothing
        Me.PageAxisYGraph.ImageList = Nothing
        Me.PageAxisYGraph.Location = New System.Drawing.Point(0, 0)
        Me.PageAxisYGraph.Name = "PageAxisYGraph"
        Me.PageAxisYGraph.Selected = False
        Me.PageAxisYGraph.Size = New System.Drawing.Size(198, 506)
        Me.PageAxisYGraph.StartFocus = Nothing
        Me.PageAxisYGraph.TabIndex = 1
        Me.PageAxisYGraph.Title = "Y-Axis Series Graph"
        Me.PageAxisYGraph.ToolTip = ""
        '
        'PageAxisXTable
        '
        Me.PageAxisXTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageAxisXTable.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageAxisXTable.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageAxisXTable.Control = Nothing
        Me.PageAxisXTable.DrawBounds = New System.Drawing.Rectangle(1, 553, 198, 23)
        Me.PageAxisXTable.Image = Nothing
        Me.PageAxisXTable.ImageList = Nothing
        Me.PageAxisXTable.Location = New System.Drawing.Point(0, 0)
        Me.PageAxisXTable.Name = "PageAxisXTable"
        Me.PageAxisXTable.Selected = False
        Me.PageAxisXTable.Size = New System.Drawing.Size(198, 506)
        Me.PageAxisXTable.StartFocus = Nothing
        Me.PageAxisXTable.TabIndex = 2
        Me.PageAxisXTable.Title = "X-Axis Series Table"
        Me.PageAxisXTable.ToolTip = ""
        '
        'PageAxisYTable
        '
        Me.PageAxisYTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageAxisYTable.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageAxisYTable.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageAxisYTable.Control = Nothing
        Me.PageAxisYTable.DrawBounds = New System.Drawing.Rectangle(1, 576, 198, 23)
        Me.PageAxisYTable.Image = Nothing
        Me.PageAxisYTable.ImageList = Nothing
        Me.PageAxisYTable.Location = New System.Drawing.Point(0, 0)
        Me.PageAxisYTable.Name = "PageAxisYTable"
        Me.PageAxisYTable.Selected = False
        Me.PageAxisYTable.Size = New System.Drawing.Size(198, 506)
        Me.PageAxisYTable.StartFocus = Nothing
        Me.PageAxisYTable.TabIndex = 3
        Me.PageAxisYTable.Title = "Y-Axis Series Table"
        Me.PageAxisYTable.ToolTip = ""
        '
        'PowerTableCellExplorer
        '
        Me.Controls.Add(Me.TabMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "PivotGraph3DExplorer"
        Me.Size = New System.Drawing.Size(200, 600)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabMain As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageAxisXGraph As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageAxisYGraph As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageAxisXTable As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageAxisYTable As Cydalio.Win.Controls.CPTabPage

End Class
