Partial Class DistributionExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.IColorSchema

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DistributionExplorer))
        Me.TabMain = New Cydalio.Win.Controls.CPTabControl
        Me.PageRange = New Cydalio.Win.Controls.CPTabPage
        Me.GridRange = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.PageRangeData = New Cydalio.Win.Controls.CPTabPage
        Me.GridRangeAnalysis = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.PageRangeGraph = New Cydalio.Win.Controls.CPTabPage
        Me.PageRange.SuspendLayout()
        CType(Me.GridRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageRangeData.SuspendLayout()
        CType(Me.GridRangeAnalysis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.BackColor = System.Drawing.SystemColors.Control
        Me.TabMain.BorderVisible = False
        Me.TabMain.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.OrangeColor
        Me.TabMain.ContentPaddingBottom = 0
        Me.TabMain.ContentPaddingLeft = 0
        Me.TabMain.ContentPaddingRight = 0
        Me.TabMain.ContentPaddingTop = 0
        Me.TabMain.Controls.Add(Me.PageRange)
        Me.TabMain.Controls.Add(Me.PageRangeData)
        Me.TabMain.Controls.Add(Me.PageRangeGraph)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.EnableDisabledHover = False
        Me.TabMain.FadeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabMain.FadeEnabled = True
        Me.TabMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabMain.HighlightBorderColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabMain.HighlightTextColor = System.Drawing.Color.White
        Me.TabMain.HotTrackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabMain.HoverSelect = False
        Me.TabMain.ImageList = Nothing
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.OrangeColor
        Me.TabMain.Name = "TabMain"
        Me.TabMain.OverlapTabs = False
        Me.TabMain.RoundedCorners = True
        Me.TabMain.SelectedPageIndex = 0
        Me.TabMain.SelectedTabPage = Me.PageRange
        Me.TabMain.ShowArrows = True
        Me.TabMain.Size = New System.Drawing.Size(200, 400)
        Me.TabMain.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Gradient
        Me.TabMain.TabBackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TabMain.TabBorderColor = System.Drawing.Color.White
        Me.TabMain.TabForeColor = System.Drawing.SystemColors.ControlText
        Me.TabMain.TabIndex = 3
        Me.TabMain.TabLook = Cydalio.Win.Controls.TabLookEnum.VisualStudio
        Me.TabMain.TextAlignment = System.Drawing.StringAlignment.Center
        Me.TabMain.TextColor = System.Drawing.Color.Black
        Me.TabMain.TextShadowColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageRange
        '
        Me.PageRange.ActiveBackColor = System.Drawing.SystemColors.Control
        Me.PageRange.BackColor = System.Drawing.SystemColors.Control
        Me.PageRange.BackColorEnd = System.Drawing.SystemColors.Control
        Me.PageRange.BackgroundImage = Nothing
        Me.PageRange.Controls.Add(Me.GridRange)
        Me.PageRange.HeaderRectangle = New System.Drawing.Rectangle(3, 0, 20, 23)
        Me.PageRange.Icon = Nothing
        Me.PageRange.Image = Nothing
        Me.PageRange.Location = New System.Drawing.Point(0, 0)
        Me.PageRange.Name = "PageRange"
        Me.PageRange.Selected = True
        Me.PageRange.Size = New System.Drawing.Size(200, 377)
        Me.PageRange.SmallImage = Nothing
        Me.PageRange.TabIndex = 2
        Me.PageRange.Text = "CPTabPage"
        Me.PageRange.ToolTip = ""
        '
        'GridRange
        '
        Me.GridRange.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.GridRange.AllowEditing = False
        Me.GridRange.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.GridRange.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.GridRange.ColumnInfo = "0,0,0,0,0,100,Columns:"
        Me.GridRange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridRange.Location = New System.Drawing.Point(0, 0)
        Me.GridRange.Name = "GridRange"
        Me.GridRange.Rows.Count = 0
        Me.GridRange.Rows.DefaultSize = 20
        Me.GridRange.Rows.Fixed = 0
        Me.GridRange.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GridRange.Size = New System.Drawing.Size(200, 377)
        Me.GridRange.StyleInfo = resources.GetString("GridRange.StyleInfo")
        Me.GridRange.TabIndex = 20
        '
        'PageRangeData
        '
        Me.PageRangeData.ActiveBackColor = System.Drawing.SystemColors.Control
        Me.PageRangeData.BackColor = System.Drawing.SystemColors.Control
        Me.PageRangeData.BackColorEnd = System.Drawing.SystemColors.Control
        Me.PageRangeData.BackgroundImage = Nothing
        Me.PageRangeData.Controls.Add(Me.GridRangeAnalysis)
        Me.PageRangeData.HeaderRectangle = New System.Drawing.Rectangle(25, 0, 20, 23)
        Me.PageRangeData.Icon = Nothing
        Me.PageRangeData.Image = Nothing
        Me.PageRangeData.Location = New System.Drawing.Point(0, 0)
        Me.PageRangeData.Name = "PageRangeData"
        Me.PageRangeData.Selected = False
        Me.PageRangeData.Size = New System.Drawing.Size(200, 377)
        Me.PageRangeData.SmallImage = Nothing
        Me.PageRangeData.TabIndex = 4
        Me.PageRangeData.Text = "CPTabPage"
        Me.PageRangeData.ToolTip = ""
        '
        'GridRangeAnalysis
        '
        Me.GridRangeAnalysis.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.GridRangeAnalysis.AllowEditing = False
        Me.GridRangeAnalysis.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.GridRangeAnalysis.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.GridRangeAnalysis.ColumnInfo = "0,0,0,0,0,100,Columns:"
        Me.GridRangeAnalysis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridRangeAnalysis.Location = New System.Drawing.Point(0, 0)
        Me.GridRangeAnalysis.Name = "GridRangeAnalysis"
        Me.GridRangeAnalysis.Rows.Count = 0
        Me.GridRangeAnalysis.Rows.DefaultSize = 20
        Me.GridRangeAnalysis.Rows.Fixed = 0
        Me.GridRangeAnalysis.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GridRangeAnalysis.Size = New System.Drawing.Size(200, 377)
        Me.GridRangeAnalysis.StyleInfo = resources.GetString("GridRangeAnalysis.StyleInfo")
        Me.GridRangeAnalysis.TabIndex = 21
        '
        'PageRangeGraph
        '
        Me.PageRangeGraph.ActiveBackColor = System.Drawing.SystemColors.Control
        Me.PageRangeGraph.BackColor = System.Drawing.SystemColors.Control
        Me.PageRangeGraph.BackColorEnd = System.Drawing.SystemColors.Control
        Me.PageRangeGraph.BackgroundImage = Nothing
        Me.PageRangeGraph.HeaderRectangle = New System.Drawing.Rectangle(47, 0, 20, 23)
        Me.PageRangeGraph.Icon = Nothing
        Me.PageRangeGraph.Image = Nothing
        Me.PageRangeGraph.Location = New System.Drawing.Point(0, 0)
        Me.PageRangeGraph.Name = "PageRangeGraph"
        Me.PageRangeGraph.Selected = False
        Me.PageRangeGraph.Size = New System.Drawing.Size(200, 377)
        Me.PageRangeGraph.SmallImage = Nothing
        Me.PageRangeGraph.TabIndex = 5
        Me.PageRangeGraph.Text = "CPTabPage"
        Me.PageRangeGraph.ToolTip = ""
        '
        'DistributionExplorer
        '
        Me.Controls.Add(Me.TabMain)
        Me.Name = "DistributionSource"
        Me.Size = New System.Drawing.Size(200, 400)
        Me.PageRange.ResumeLayout(False)
        CType(Me.GridRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageRangeData.ResumeLayout(False)
        CType(Me.GridRangeAnalysis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
