<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphStylesExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    'Form overrides dispose to clean up the component list.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabMain = New Cydalio.Win.Controls.CPTabControl()
        Me.PageStyles = New Cydalio.Win.Controls.CPTabPage()
        Me.PageSeriesStyle = New Cydalio.Win.Controls.CPTabPage()
        Me.PageMiscelleaneous = New Cydalio.Win.Controls.CPTabPage()
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.BackColor = System.Drawing.SystemColors.Control
        Me.TabMain.BoldSelected = False
        Me.TabMain.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
        Me.TabMain.ControlBottomOffset = 0
        Me.TabMain.ControlLeftOffset = 0
        Me.TabMain.ControlRightOffset = 0
        Me.TabMain.ControlTopOffset = 0
        Me.TabMain.CPTabPages.Add(Me.PageStyles)
        Me.TabMain.CPTabPages.Add(Me.PageSeriesStyle)
        Me.TabMain.CPTabPages.Add(Me.PageMiscelleaneous)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.DrawBorder = False
        Me.TabMain.DrawBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.TabMain.DrawSeperator = True
        Me.TabMain.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.TabMain.HeaderEndColor = System.Drawing.Color.FromArgb(49, 106, 197)
        Me.TabMain.HeaderForeColor = System.Drawing.Color.White
        Me.TabMain.HeaderStartColor = System.Drawing.Color.FromArgb(59, 135, 255)
        Me.TabMain.HideTabs = False
        Me.TabMain.ImageList = Nothing
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
        Me.TabMain.Name = "TabMain"
        Me.TabMain.PositionTop = False
        Me.TabMain.RecordFocus = True
        Me.TabMain.SelectedPageIndex = 0
        Me.TabMain.SelectedTabPage = Me.PageStyles
        Me.TabMain.ShrinkPagesToFit = True
        Me.TabMain.Size = New System.Drawing.Size(200, 700)
        Me.TabMain.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Gradient
        Me.TabMain.TabAreaColor = System.Drawing.Color.FromArgb(248, 248, 248)
        Me.TabMain.TabBoxInnerColor = System.Drawing.Color.White
        Me.TabMain.TabBoxLineColor = System.Drawing.SystemColors.ControlDark
        Me.TabMain.TabIndex = 0
        Me.TabMain.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2007
        Me.TabMain.TextAlignment = System.Drawing.StringAlignment.Center
        Me.TabMain.TextColor = System.Drawing.SystemColors.ControlText
        Me.TabMain.TextInactiveColor = System.Drawing.Color.FromArgb(128, 0, 0, 0)
        '
        'PageStyles
        '
        Me.PageStyles.BackColor = System.Drawing.SystemColors.Control
        Me.PageStyles.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageStyles.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageStyles.Control = Nothing
        Me.PageStyles.DrawBounds = New System.Drawing.Rectangle(3, 0, 32, 32)
        Me.PageStyles.Image = Nothing
        Me.PageStyles.ImageList = Nothing
        Me.PageStyles.Location = New System.Drawing.Point(0, 0)
        Me.PageStyles.Name = "PageStyles"
        Me.PageStyles.Selected = True
        Me.PageStyles.Size = New System.Drawing.Size(200, 668)
        Me.PageStyles.StartFocus = Nothing
        Me.PageStyles.TabIndex = 0
        Me.PageStyles.Title = "Styles"
        Me.PageStyles.ToolTip = ""
        '
        'PageSeriesStyle
        '
        Me.PageSeriesStyle.BackColor = System.Drawing.SystemColors.Control
        Me.PageSeriesStyle.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageSeriesStyle.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageSeriesStyle.Control = Nothing
        Me.PageSeriesStyle.DrawBounds = New System.Drawing.Rectangle(37, 0, 32, 32)
        Me.PageSeriesStyle.Image = Nothing
        Me.PageSeriesStyle.ImageList = Nothing
        Me.PageSeriesStyle.Location = New System.Drawing.Point(0, 0)
        Me.PageSeriesStyle.Name = "PageSeriesStyle"
        Me.PageSeriesStyle.Selected = False
        Me.PageSeriesStyle.Size = New System.Drawing.Size(200, 668)
        Me.PageSeriesStyle.StartFocus = Nothing
        Me.PageSeriesStyle.TabIndex = 1
        Me.PageSeriesStyle.Title = "Axis"
        Me.PageSeriesStyle.ToolTip = ""
        '
        'PageMiscelleaneous
        '
        Me.PageMiscelleaneous.BackColor = System.Drawing.SystemColors.Control
        Me.PageMiscelleaneous.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageMiscelleaneous.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageMiscelleaneous.Control = Nothing
        Me.PageMiscelleaneous.DrawBounds = New System.Drawing.Rectangle(71, 0, 32, 32)
        Me.PageMiscelleaneous.Image = Nothing
        Me.PageMiscelleaneous.ImageList = Nothing
        Me.PageMiscelleaneous.Location = New System.Drawing.Point(0, 0)
        Me.PageMiscelleaneous.Name = "PageMiscelleaneous"
        Me.PageMiscelleaneous.Selected = False
        Me.PageMiscelleaneous.Size = New System.Drawing.Size(200, 668)
        Me.PageMiscelleaneous.StartFocus = Nothing
        Me.PageMiscelleaneous.TabIndex = 2
        Me.PageMiscelleaneous.Title = "Miscelleaneous"
        Me.PageMiscelleaneous.ToolTip = ""
        '
        'GraphStylesExplorer
        '
        Me.Controls.Add(Me.TabMain)
        Me.Name = "Graph2DExplorer"
        Me.Size = New System.Drawing.Size(200, 700)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabMain As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageStyles As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSeriesStyle As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageMiscelleaneous As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents GraphStyleSource As Cydalio.ClearView.GraphStyleSource
    Friend WithEvents GraphSeriesStyleSource As Cydalio.ClearView.GraphSeriesStyleSource
    Friend WithEvents GraphOptionsSource As Cydalio.ClearView.GraphOptionsSource
End Class
