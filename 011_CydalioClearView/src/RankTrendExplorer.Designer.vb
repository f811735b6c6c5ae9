<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RankTrendExplorer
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
        Me.PageStatistics = New Cydalio.Win.Controls.CPTabPage
        Me.PageCurrent = New Cydalio.Win.Controls.CPTabPage
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.TabMain.BoldSelected = True
        Me.TabMain.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabMain.ControlBottomOffset = 0
        Me.TabMain.ControlLeftOffset = 0
        Me.TabMain.ControlRightOffset = 0
        Me.TabMain.ControlTopOffset = 0
        Me.TabMain.CPTabPages.Add(Me.PageStatistics)
        Me.TabMain.CPTabPages.Add(Me.PageCurrent)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.DrawBorder = False
        Me.TabMain.DrawBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.TabMain.DrawSeperator = True
        Me.TabMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabMain.HeaderEndColor = System.Drawing.Color.FromArgb(49, 106, 197)
        Me.TabMain.HeaderForeColor = System.Drawing.Color.White
        Me.TabMain.HeaderStartColor = System.Drawing.Color.FromArgb(59, 135, 255)
        Me.TabMain.HideTabs = False
        Me.TabMain.ImageList = Nothing
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
        Me.TabMain.Name = "TabMain"
        Me.TabMain.PositionTop = False
        Me.TabMain.RecordFocus = True
        Me.TabMain.SelectedPageIndex = 0
        Me.TabMain.SelectedTabPage = Me.PageStatistics
        Me.TabMain.ShrinkPagesToFit = True
        Me.TabMain.Size = New System.Drawing.Size(200, 600)
        Me.TabMain.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Office2007
        Me.TabMain.TabAreaColor = System.Drawing.Color.FromArgb(236, 239, 242)
        Me.TabMain.TabBoxInnerColor = System.Drawing.Color.White
        Me.TabMain.TabBoxLineColor = System.Drawing.SystemColors.ControlDark
        Me.TabMain.TabIndex = 0
        Me.TabMain.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2007
        Me.TabMain.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabMain.TextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.TabMain.TextInactiveColor = System.Drawing.Color.FromArgb(0, 0, 0)
        '
        'PageStatistics
        '
        Me.PageStatistics.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageStatistics.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageStatistics.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageStatistics.Control = Nothing
        Me.PageStatistics.DrawBounds = New System.Drawing.Rectangle(1, 1, 198, 23)
        Me.PageStatistics.Image = Nothing
        Me.PageStatistics.ImageList = Nothing
        Me.PageStatistics.Location = New System.Drawing.Point(0, 0)
        Me.PageStatistics.Name = "PageStatistics"
        Me.PageStatistics.Selected = True
        Me.PageStatistics.Size = New System.Drawing.Size(198, 552)
        Me.PageStatistics.StartFocus = Nothing
        Me.PageStatistics.TabIndex = 0
        Me.PageStatistics.Title = "Statistics"
        Me.PageStatistics.ToolTip = ""
        '
        'PageCurrent
        '
        Me.PageCurrent.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageCurrent.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageCurrent.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageCurrent.Control = Nothing
        Me.PageCurrent.DrawBounds = New System.Drawing.Rectangle(1, 576, 198, 23)
        Me.PageCurrent.Image = Nothing
        Me.PageCurrent.ImageList = Nothing
        Me.PageCurrent.Location = New System.Drawing.Point(0, 0)
        Me.PageCurrent.Name = "PageCurrent"
        Me.PageCurrent.Selected = False
        Me.PageCurrent.Size = New System.Drawing.Size(198, 552)
        Me.PageCurrent.StartFocus = Nothing
        Me.PageCurrent.TabIndex = 1
        Me.PageCurrent.Title = "Current Member"
        Me.PageCurrent.ToolTip = ""
        '
        'RankTrendExplorer
        '
        Me.Controls.Add(Me.TabMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "RankTrendExplorer"
        Me.Size = New System.Drawing.Size(200, 600)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabMain As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageStatistics As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageCurrent As Cydalio.Win.Controls.CPTabPage

End Class
