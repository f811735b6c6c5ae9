Namespace Win.OLAP.Source
Partial Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.MainPanel = New Cydalio.Win.Controls.SmartPanelGrouper
        Me.SPVRows = New Cydalio.Win.Controls.SmartPanelViewer
        Me.SPRows = New Cydalio.Win.Controls.SmartPanel
        Me.splitterRows = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPVColumns = New Cydalio.Win.Controls.SmartPanelViewer
        Me.SPColumns = New Cydalio.Win.Controls.SmartPanel
        Me.splitterCol = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPVFilters = New Cydalio.Win.Controls.SmartPanelViewer
        Me.SPFilters = New Cydalio.Win.Controls.SmartPanel
        Me.splitterFilters = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.tvRowMembers = New System.Windows.Forms.TreeView
        Me.tvColumnMembers = New System.Windows.Forms.TreeView
        Me.tvFilterMembers = New System.Windows.Forms.TreeView
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainPanel.SuspendLayout()
        CType(Me.SPVRows, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVRows.SuspendLayout()
        CType(Me.SPVColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVColumns.SuspendLayout()
        CType(Me.SPVFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVFilters.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 414)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(608, 23)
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
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.MainPanel.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Desert
        Me.MainPanel.ControlBottomOffset = 0
        Me.MainPanel.ControlLeftOffset = 0
        Me.MainPanel.ControlRightOffset = 0
        Me.MainPanel.ControlTopOffset = 0
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.DrawBorder = False
        Me.MainPanel.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.MainPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.PanelDirection = Cydalio.Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Vertical
        Me.MainPanel.ShowSplitter = False
        Me.MainPanel.Size = New System.Drawing.Size(608, 414)
        Me.MainPanel.SmartPanelGroups.Add(Me.SPVRows)
        Me.MainPanel.SmartPanelGroups.Add(Me.SPVColumns)
        Me.MainPanel.SmartPanelGroups.Add(Me.SPVFilters)
        Me.MainPanel.SplitterbarSize = 4
        Me.MainPanel.TabIndex = 19
        '
        'SPVRows
        '
        Me.SPVRows.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPVRows.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Desert
        Me.SPVRows.ControlBottomOffset = 0
        Me.SPVRows.ControlLeftOffset = 0
        Me.SPVRows.ControlRightOffset = 0
        Me.SPVRows.ControlTopOffset = 0
        Me.SPVRows.DrawBorder = False
        Me.SPVRows.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPVRows.ID = "_717718D-9AC1-4C57-ABAA-05CB29B5A49"
        Me.SPVRows.HeaderHeight = 0
        Me.SPVRows.Location = New System.Drawing.Point(0, 0)
        Me.SPVRows.Name = "SPVRows"
        Me.SPVRows.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVRows.PanelPercent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPVRows.Resizable = False
        Me.SPVRows.Size = New System.Drawing.Size(200, 414)
        Me.SPVRows.SmartPanelGrouper = Me.MainPanel
        Me.SPVRows.SmartPanels.Add(Me.SPRows)
        Me.SPVRows.SplitterbarSize = 4
        Me.SPVRows.TabIndex = 0
        '
        'SPRows
        '
        Me.SPRows.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPRows.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Desert
        Me.SPRows.ControlBottomOffset = 0
        Me.SPRows.ControlLeftOffset = 0
        Me.SPRows.ControlRightOffset = 0
        Me.SPRows.ControlTopOffset = 0
        Me.SPRows.CPHeaders.Add(Me.splitterRows)
        Me.SPRows.DrawBorder = False
        Me.SPRows.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPRows.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPRows.ShowHeaders = True
        Me.SPRows.HeaderHeight = 0
        Me.SPRows.Location = New System.Drawing.Point(0, 0)
        Me.SPRows.Name = "SPRows"
        Me.SPRows.PanelID = "_6651FE0-85C6-4D2F-905D-94180F816F2"
        Me.SPRows.PanelPercent = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SPRows.Resizable = True
        Me.SPRows.Scrollable = False
        Me.SPRows.Size = New System.Drawing.Size(200, 414)
        Me.SPRows.SmartPanelViewer = Me.SPVRows
        Me.SPRows.TabIndex = 0
        '
        'splitterRows
        '
        Me.splitterRows.BackColor1 = System.Drawing.Color.Transparent
        Me.splitterRows.BorderColor = System.Drawing.Color.Transparent
        Me.splitterRows.DrawBounds = New System.Drawing.Rectangle(0, 0, 200, 21)
        Me.splitterRows.Description = ""
        Me.splitterRows.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.splitterRows.ForeColor = System.Drawing.SystemColors.ControlText
        Me.splitterRows.Image = Nothing
        Me.splitterRows.ImageList = Nothing
        Me.splitterRows.ShowText = True
        Me.splitterRows.Spacing = 0
        Me.splitterRows.StretchImage = False
        Me.splitterRows.Sunken = False
        Me.splitterRows.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.ButtonCaption
        Me.splitterRows.Tag = Nothing
        Me.splitterRows.Text = "Rows"
        Me.splitterRows.ToolTip = ""
        '
        'SPVColumns
        '
        Me.SPVColumns.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPVColumns.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Desert
        Me.SPVColumns.ControlBottomOffset = 0
        Me.SPVColumns.ControlLeftOffset = 0
        Me.SPVColumns.ControlRightOffset = 0
        Me.SPVColumns.ControlTopOffset = 0
        Me.SPVColumns.DrawBorder = False
        Me.SPVColumns.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPVColumns.ID = "_D7B0EE1-C364-46C7-B1B1-2861E718AA0"
        Me.SPVColumns.HeaderHeight = 0
        Me.SPVColumns.Location = New System.Drawing.Point(204, 0)
        Me.SPVColumns.Name = "SPVColumns"
        Me.SPVColumns.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVColumns.PanelPercent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPVColumns.Resizable = False
        Me.SPVColumns.Size = New System.Drawing.Size(200, 414)
        Me.SPVColumns.SmartPanelGrouper = Me.MainPanel
        Me.SPVColumns.SmartPanels.Add(Me.SPColumns)
        Me.SPVColumns.SplitterbarSize = 4
        Me.SPVColumns.TabIndex = 2
        '
        'SPColumns
        '
        Me.SPColumns.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPColumns.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Desert
        Me.SPColumns.ControlBottomOffset = 0
        Me.SPColumns.ControlLeftOffset = 0
        Me.SPColumns.ControlRightOffset = 0
        Me.SPColumns.ControlTopOffset = 0
        Me.SPColumns.CPHeaders.Add(Me.splitterCol)
        Me.SPColumns.DrawBorder = False
        Me.SPColumns.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPColumns.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPColumns.ShowHeaders = True
        Me.SPColumns.HeaderHeight = 0
        Me.SPColumns.Location = New System.Drawing.Point(0, 0)
        Me.SPColumns.Name = "SPColumns"
        Me.SPColumns.PanelID = "_6164663-49EE-455F-8C5D-B3BDE64662B"
        Me.SPColumns.PanelPercent = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SPColumns.Resizable = True
        Me.SPColumns.Scrollable = False
        Me.SPColumns.Size = New System.Drawing.Size(200, 414)
        Me.SPColumns.SmartPanelViewer = Me.SPVColumns
        Me.SPColumns.TabIndex = 0
        '
        'splitterCol
        '
        Me.splitterCol.BackColor1 = System.Drawing.Color.Transparent
        Me.splitterCol.BorderColor = System.Drawing.Color.Transparent
        Me.splitterCol.DrawBounds = New System.Drawing.Rectangle(0, 0, 200, 21)
        Me.splitterCol.Description = ""
        Me.splitterCol.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.splitterCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.splitterCol.Image = Nothing
        Me.splitterCol.ImageList = Nothing
        Me.splitterCol.ShowText = True
        Me.splitterCol.Spacing = 0
        Me.splitterCol.StretchImage = False
        Me.splitterCol.Sunken = False
        Me.splitterCol.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.ButtonCaption
        Me.splitterCol.Tag = Nothing
        Me.splitterCol.Text = "Columns"
        Me.splitterCol.ToolTip = ""
        '
        'SPVFilters
        '
        Me.SPVFilters.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPVFilters.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Desert
        Me.SPVFilters.ControlBottomOffset = 0
        Me.SPVFilters.ControlLeftOffset = 0
        Me.SPVFilters.ControlRightOffset = 0
        Me.SPVFilters.ControlTopOffset = 0
        Me.SPVFilters.DrawBorder = False
        Me.SPVFilters.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPVFilters.ID = "_1B1F01D-8CA7-4ACB-A936-D7860B0442D"
        Me.SPVFilters.HeaderHeight = 0
        Me.SPVFilters.Location = New System.Drawing.Point(408, 0)
        Me.SPVFilters.Name = "SPVFilters"
        Me.SPVFilters.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVFilters.PanelPercent = New Decimal(New Integer() {3333, 0, 0, 131072})
        Me.SPVFilters.Resizable = False
        Me.SPVFilters.Size = New System.Drawing.Size(200, 414)
        Me.SPVFilters.SmartPanelGrouper = Me.MainPanel
        Me.SPVFilters.SmartPanels.Add(Me.SPFilters)
        Me.SPVFilters.SplitterbarSize = 4
        Me.SPVFilters.TabIndex = 4
        '
        'SPFilters
        '
        Me.SPFilters.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPFilters.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Desert
        Me.SPFilters.ControlBottomOffset = 0
        Me.SPFilters.ControlLeftOffset = 0
        Me.SPFilters.ControlRightOffset = 0
        Me.SPFilters.ControlTopOffset = 0
        Me.SPFilters.CPHeaders.Add(Me.splitterFilters)
        Me.SPFilters.DrawBorder = False
        Me.SPFilters.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPFilters.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPFilters.ShowHeaders = True
        Me.SPFilters.HeaderHeight = 0
        Me.SPFilters.Location = New System.Drawing.Point(0, 0)
        Me.SPFilters.Name = "SPFilters"
        Me.SPFilters.PanelID = "_05AEB6B-FC41-4159-A684-804389E7A24"
        Me.SPFilters.PanelPercent = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SPFilters.Resizable = True
        Me.SPFilters.Scrollable = False
        Me.SPFilters.Size = New System.Drawing.Size(200, 414)
        Me.SPFilters.SmartPanelViewer = Me.SPVFilters
        Me.SPFilters.TabIndex = 0
        '
        'splitterFilters
        '
        Me.splitterFilters.BackColor1 = System.Drawing.Color.Transparent
        Me.splitterFilters.BorderColor = System.Drawing.Color.Transparent
        Me.splitterFilters.DrawBounds = New System.Drawing.Rectangle(0, 0, 200, 21)
        Me.splitterFilters.Description = ""
        Me.splitterFilters.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.splitterFilters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.splitterFilters.Image = Nothing
        Me.splitterFilters.ImageList = Nothing
        Me.splitterFilters.ShowText = True
        Me.splitterFilters.Spacing = 0
        Me.splitterFilters.StretchImage = False
        Me.splitterFilters.Sunken = False
        Me.splitterFilters.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.ButtonCaption
        Me.splitterFilters.Tag = Nothing
        Me.splitterFilters.Text = "Filters"
        Me.splitterFilters.ToolTip = ""
        '
        'tvRowMembers
        '
        Me.tvRowMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvRowMembers.Location = New System.Drawing.Point(39, 92)
        Me.tvRowMembers.Name = "tvRowMembers"
        Me.tvRowMembers.Size = New System.Drawing.Size(110, 235)
        Me.tvRowMembers.TabIndex = 20
        '
        'tvColumnMembers
        '
        Me.tvColumnMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvColumnMembers.Location = New System.Drawing.Point(244, 77)
        Me.tvColumnMembers.Name = "tvColumnMembers"
        Me.tvColumnMembers.Size = New System.Drawing.Size(112, 250)
        Me.tvColumnMembers.TabIndex = 21
        '
        'tvFilterMembers
        '
        Me.tvFilterMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvFilterMembers.Location = New System.Drawing.Point(461, 66)
        Me.tvFilterMembers.Name = "tvFilterMembers"
        Me.tvFilterMembers.Size = New System.Drawing.Size(112, 250)
        Me.tvFilterMembers.TabIndex = 25
        '
        'DialogIsolateMembersMore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 437)
        Me.ControlBox = False
        Me.SPFilters.Controls.Add(Me.tvFilterMembers)
        Me.SPColumns.Controls.Add(Me.tvColumnMembers)
        Me.SPRows.Controls.Add(Me.tvRowMembers)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogIsolateMembersMore"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Isolate more..."
        Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainPanel.ResumeLayout(False)
        CType(Me.SPVRows, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVRows.ResumeLayout(False)
        CType(Me.SPVColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVColumns.ResumeLayout(False)
        CType(Me.SPVFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVFilters.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents splitterCol As Cydalio.Win.Controls.CPHeader
    Friend WithEvents splitterFilters As Cydalio.Win.Controls.CPHeader
    Friend WithEvents splitterRows As Cydalio.Win.Controls.CPHeader
End Class
End Namespace
