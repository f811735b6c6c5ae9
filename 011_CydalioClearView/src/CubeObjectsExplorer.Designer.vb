Imports C1.Win.C1Command

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CubeObjectsExplorer
    Inherits C1DockingTabPage

#Region " Windows Form Designer generated code "

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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

    'Required by the Windows Form Designer
    Friend WithEvents TabControlDimensions As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControlDimensions = New Cydalio.Win.Controls.CPTabControl()
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage()
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage()
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage()
        Me.SuspendLayout()
        '
        'TabControlDimensions
        '
        Me.TabControlDimensions.BackColor = System.Drawing.SystemColors.Control
        Me.TabControlDimensions.BoldSelected = False
        Me.TabControlDimensions.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.User
        Me.TabControlDimensions.ControlBottomOffset = 0
        Me.TabControlDimensions.ControlLeftOffset = 0
        Me.TabControlDimensions.ControlRightOffset = 0
        Me.TabControlDimensions.ControlTopOffset = 0
        Me.TabControlDimensions.CPTabPages.Add(Me.PageDimensions)
        Me.TabControlDimensions.CPTabPages.Add(Me.PageMeasures)
        Me.TabControlDimensions.CPTabPages.Add(Me.PageSets)
        Me.TabControlDimensions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlDimensions.DrawBorder = False
        Me.TabControlDimensions.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TabControlDimensions.DrawSeperator = True
        Me.TabControlDimensions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabControlDimensions.HeaderEndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.TabControlDimensions.HeaderForeColor = System.Drawing.Color.White
        Me.TabControlDimensions.HeaderStartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabControlDimensions.HideTabs = False
        Me.TabControlDimensions.ImageList = Nothing
        Me.TabControlDimensions.Location = New System.Drawing.Point(0, 0)
        Me.TabControlDimensions.mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.User
        Me.TabControlDimensions.Name = "TabControlDimensions"
        Me.TabControlDimensions.PositionTop = False
        Me.TabControlDimensions.RecordFocus = True
        Me.TabControlDimensions.SelectedPageIndex = 0
        Me.TabControlDimensions.SelectedTabPage = Me.PageDimensions
        Me.TabControlDimensions.ShrinkPagesToFit = True
        Me.TabControlDimensions.Size = New System.Drawing.Size(200, 500)
        Me.TabControlDimensions.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.[Default]
        Me.TabControlDimensions.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TabControlDimensions.TabBoxInnerColor = System.Drawing.Color.White
        Me.TabControlDimensions.TabBoxLineColor = System.Drawing.SystemColors.ControlDark
        Me.TabControlDimensions.TabIndex = 0
        Me.TabControlDimensions.TabLook = Cydalio.Win.Controls.TabLookEnum.Office2007
        Me.TabControlDimensions.TextAlignment = System.Drawing.StringAlignment.Center
        Me.TabControlDimensions.TextColor = System.Drawing.SystemColors.ControlText
        Me.TabControlDimensions.TextInactiveColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.SystemColors.Control
        Me.PageDimensions.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageDimensions.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageDimensions.Control = Nothing
        Me.PageDimensions.DrawBounds = New System.Drawing.Rectangle(3, 0, 20, 23)
        Me.PageDimensions.Image = Nothing
        Me.PageDimensions.ImageList = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(200, 477)
        Me.PageDimensions.StartFocus = Nothing
        Me.PageDimensions.TabIndex = 0
        Me.PageDimensions.Title = "Dimensions"
        Me.PageDimensions.ToolTip = ""
        '
        'PageMeasures
        '
        Me.PageMeasures.BackColor = System.Drawing.SystemColors.Control
        Me.PageMeasures.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageMeasures.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageMeasures.Control = Nothing
        Me.PageMeasures.DrawBounds = New System.Drawing.Rectangle(25, 0, 20, 23)
        Me.PageMeasures.Image = Nothing
        Me.PageMeasures.ImageList = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(200, 477)
        Me.PageMeasures.StartFocus = Nothing
        Me.PageMeasures.TabIndex = 1
        Me.PageMeasures.Title = "Measures"
        Me.PageMeasures.ToolTip = ""
        '
        'PageSets
        '
        Me.PageSets.BackColor = System.Drawing.SystemColors.Control
        Me.PageSets.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageSets.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageSets.Control = Nothing
        Me.PageSets.DrawBounds = New System.Drawing.Rectangle(47, 0, 20, 23)
        Me.PageSets.Image = Nothing
        Me.PageSets.ImageList = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(200, 477)
        Me.PageSets.StartFocus = Nothing
        Me.PageSets.TabIndex = 2
        Me.PageSets.Title = "Sets"
        Me.PageSets.ToolTip = ""
        '
        'CubeObjectsExplorer
        '
        Me.Controls.Add(Me.TabControlDimensions)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DimensionExplorer"
        Me.Size = New System.Drawing.Size(200, 500)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
