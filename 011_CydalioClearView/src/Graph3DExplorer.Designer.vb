<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Graph3DExplorer
    Inherits System.Windows.Forms.UserControl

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
    Friend WithEvents CpTabControl1 As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents TPStyles As Win.Controls.CPTabPage
    Friend WithEvents TPAxis As Win.Controls.CPTabPage

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CpTabControl1 = New Cydalio.Win.Controls.CPTabControl
        Me.TPStyles = New Win.Controls.CPTabPage
        Me.TPAxis = New Win.Controls.CPTabPage
        Me.SuspendLayout()
        '
        'CpTabControl1
        '
        Me.CpTabControl1.BackColor = System.Drawing.SystemColors.Control
        Me.CpTabControl1.BoldSelected = False
        Me.CpTabControl1.ColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.CpTabControl1.ControlBottomOffset = 0
        Me.CpTabControl1.ControlLeftOffset = 0
        Me.CpTabControl1.ControlRightOffset = 0
        Me.CpTabControl1.ControlTopOffset = 0
        Me.CpTabControl1.CPTabPages.Add(Me.TPStyles)
        Me.CpTabControl1.CPTabPages.Add(Me.TPAxis)
        Me.CpTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CpTabControl1.DrawBorder = False
        Me.CpTabControl1.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.CpTabControl1.DrawSeperator = True
        Me.CpTabControl1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.CpTabControl1.HeaderEndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.CpTabControl1.HeaderForeColor = System.Drawing.Color.White
        Me.CpTabControl1.HeaderStartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CpTabControl1.HideTabs = False
        Me.CpTabControl1.ImageList = Nothing
        Me.CpTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.CpTabControl1.mvarColorSchema = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
        Me.CpTabControl1.Name = "CpTabControl1"
        Me.CpTabControl1.PositionTop = False
        Me.CpTabControl1.RecordFocus = True
        Me.CpTabControl1.SelectedPageIndex = 0
        Me.CpTabControl1.SelectedTabPage = Me.TPStyles
        Me.CpTabControl1.ShrinkPagesToFit = True
        Me.CpTabControl1.Size = New System.Drawing.Size(200, 700)
        Me.CpTabControl1.SuperHeaderType = CType(3, Cydalio.Win.Controls.SuperHeaderTypeEnum)
        Me.CpTabControl1.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CpTabControl1.TabBoxInnerColor = System.Drawing.Color.White
        Me.CpTabControl1.TabBoxLineColor = System.Drawing.SystemColors.ControlDark
        Me.CpTabControl1.TabIndex = 0
        Me.CpTabControl1.TabLook = CType(4, Cydalio.Win.Controls.TabLookEnum)
        Me.CpTabControl1.TextAlignment = System.Drawing.StringAlignment.Center
        Me.CpTabControl1.TextColor = System.Drawing.SystemColors.ControlText
        Me.CpTabControl1.TextInactiveColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'TPStyles
        '
        Me.TPStyles.BackColor = System.Drawing.SystemColors.Control
        Me.TPStyles.BackColor1 = System.Drawing.SystemColors.Control
        Me.TPStyles.BackColor2 = System.Drawing.SystemColors.Control
        Me.TPStyles.Control = Nothing
        Me.TPStyles.DrawBounds = New System.Drawing.Rectangle(3, 0, 32, 32)
        Me.TPStyles.Image = Nothing
        Me.TPStyles.ImageList = Nothing
        Me.TPStyles.Location = New System.Drawing.Point(0, 0)
        Me.TPStyles.Name = "TPStyles"
        Me.TPStyles.Selected = True
        Me.TPStyles.Size = New System.Drawing.Size(200, 668)
        Me.TPStyles.StartFocus = Nothing
        Me.TPStyles.TabIndex = 0
        Me.TPStyles.Title = "Styles"
        Me.TPStyles.ToolTip = ""
        '
        'TPAxis
        '
        Me.TPAxis.BackColor = System.Drawing.SystemColors.Control
        Me.TPAxis.BackColor1 = System.Drawing.SystemColors.Control
        Me.TPAxis.BackColor2 = System.Drawing.SystemColors.Control
        Me.TPAxis.Control = Nothing
        Me.TPAxis.DrawBounds = New System.Drawing.Rectangle(37, 0, 32, 32)
        Me.TPAxis.Image = Nothing
        Me.TPAxis.ImageList = Nothing
        Me.TPAxis.Location = New System.Drawing.Point(0, 0)
        Me.TPAxis.Name = "TPAxis"
        Me.TPAxis.Selected = False
        Me.TPAxis.Size = New System.Drawing.Size(200, 668)
        Me.TPAxis.StartFocus = Nothing
        Me.TPAxis.TabIndex = 1
        Me.TPAxis.Title = "Axis"
        Me.TPAxis.ToolTip = ""
        '
        'Graph3DExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CpTabControl1)
        Me.Name = "Graph3DExplorer"
        Me.Size = New System.Drawing.Size(200, 700)
        Me.ResumeLayout(False)

    End Sub
End Class
