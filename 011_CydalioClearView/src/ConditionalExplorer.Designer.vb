<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConditionalExplorer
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
        Me.TabConditional = New Cydalio.Win.Controls.CPTabControl
        Me.PageHighlighting = New Cydalio.Win.Controls.CPTabPage
        Me.PageDatabars = New Cydalio.Win.Controls.CPTabPage
        Me.PageIconSets = New Cydalio.Win.Controls.CPTabPage
        Me.SuspendLayout()
        '
        'TabConditional
        '
        Me.TabConditional.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabConditional.BoldSelected = True
        Me.TabConditional.ColorSchema = Global.Cydalio.Common.Constants.ColorSchemaEnum.XP_Classic
        Me.TabConditional.ControlBottomOffset = 0
        Me.TabConditional.ControlLeftOffset = 0
        Me.TabConditional.ControlRightOffset = 0
        Me.TabConditional.ControlTopOffset = 0
        Me.TabConditional.CPTabPages.Add(Me.PageHighlighting)
        Me.TabConditional.CPTabPages.Add(Me.PageDatabars)
        Me.TabConditional.CPTabPages.Add(Me.PageIconSets)
        Me.TabConditional.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabConditional.DrawBorder = False
        Me.TabConditional.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabConditional.DrawSeperator = True
        Me.TabConditional.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabConditional.HeaderEndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabConditional.HeaderForeColor = System.Drawing.Color.White
        Me.TabConditional.HeaderStartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabConditional.HideTabs = False
        Me.TabConditional.ImageList = Nothing
        Me.TabConditional.Location = New System.Drawing.Point(0, 0)
        Me.TabConditional.mvarColorSchema = Global.Cydalio.Common.Constants.ColorSchemaEnum.XP_Classic
        Me.TabConditional.Name = "TabConditional"
        Me.TabConditional.PositionTop = False
        Me.TabConditional.RecordFocus = True
        Me.TabConditional.SelectedPageIndex = 0
        Me.TabConditional.SelectedTabPage = Me.PageHighlighting
        Me.TabConditional.ShrinkPagesToFit = True
        Me.TabConditional.Size = New System.Drawing.Size(200, 600)
        Me.TabConditional.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.RoundYellow
        Me.TabConditional.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabConditional.TabBoxInnerColor = System.Drawing.Color.White
        Me.TabConditional.TabBoxLineColor = System.Drawing.SystemColors.ControlDark
        Me.TabConditional.TabIndex = 0
        Me.TabConditional.TabLook = Cydalio.Win.Controls.TabLookEnum.Rectangle
        Me.TabConditional.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabConditional.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabConditional.TextInactiveColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageHighlighting
        '
        Me.PageHighlighting.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageHighlighting.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageHighlighting.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageHighlighting.Control = Nothing
        Me.PageHighlighting.DrawBounds = New System.Drawing.Rectangle(1, 1, 198, 23)
        Me.PageHighlighting.Image = Nothing
        Me.PageHighlighting.ImageList = Nothing
        Me.PageHighlighting.Location = New System.Drawing.Point(0, 0)
        Me.PageHighlighting.Name = "PageHighlighting"
        Me.PageHighlighting.Selected = True
        Me.PageHighlighting.Size = New System.Drawing.Size(198, 529)
        Me.PageHighlighting.StartFocus = Nothing
        Me.PageHighlighting.TabIndex = 0
        Me.PageHighlighting.Title = "Highlighting"
        Me.PageHighlighting.ToolTip = ""
        '
        'PageDatabars
        '
        Me.PageDatabars.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageDatabars.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageDatabars.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageDatabars.Control = Nothing
        Me.PageDatabars.DrawBounds = New System.Drawing.Rectangle(1, 553, 198, 23)
        Me.PageDatabars.Image = Nothing
        Me.PageDatabars.ImageList = Nothing
        Me.PageDatabars.Location = New System.Drawing.Point(0, 0)
        Me.PageDatabars.Name = "PageDatabars"
        Me.PageDatabars.Selected = False
        Me.PageDatabars.Size = New System.Drawing.Size(198, 529)
        Me.PageDatabars.StartFocus = Nothing
        Me.PageDatabars.TabIndex = 1
        Me.PageDatabars.Title = "Data Bars"
        Me.PageDatabars.ToolTip = ""
        '
        'PageIconSets
        '
        Me.PageIconSets.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.PageIconSets.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageIconSets.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageIconSets.Control = Nothing
        Me.PageIconSets.DrawBounds = New System.Drawing.Rectangle(1, 576, 198, 23)
        Me.PageIconSets.Image = Nothing
        Me.PageIconSets.ImageList = Nothing
        Me.PageIconSets.Location = New System.Drawing.Point(0, 0)
        Me.PageIconSets.Name = "PageIconSets"
        Me.PageIconSets.Selected = False
        Me.PageIconSets.Size = New System.Drawing.Size(198, 529)
        Me.PageIconSets.StartFocus = Nothing
        Me.PageIconSets.TabIndex = 2
        Me.PageIconSets.Title = "Icon Sets"
        Me.PageIconSets.ToolTip = ""
        '
        'ConditionalExplorer
        '
        Me.Controls.Add(Me.TabConditional)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "ConditionalExplorer"
        Me.Size = New System.Drawing.Size(200, 600)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabConditional As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageHighlighting As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageDatabars As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageIconSets As Cydalio.Win.Controls.CPTabPage

End Class
