<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SegmentationExplorer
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
        Me.PageSimulation = New Cydalio.Win.Controls.CPTabPage
        Me.PageDefault = New Cydalio.Win.Controls.CPTabPage
        Me.PageFound = New Cydalio.Win.Controls.CPTabPage
        Me.PageExpected = New Cydalio.Win.Controls.CPTabPage
        Me.PageSelected = New Cydalio.Win.Controls.CPTabPage
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.BackColor = System.Drawing.SystemColors.Control
        Me.TabMain.BoldSelected = False
        Me.TabMain.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.System
        Me.TabMain.ControlBottomOffset = 0
        Me.TabMain.ControlLeftOffset = 0
        Me.TabMain.ControlRightOffset = 0
        Me.TabMain.ControlTopOffset = 0
        Me.TabMain.CPTabPages.Add(Me.PageSimulation)
        Me.TabMain.CPTabPages.Add(Me.PageDefault)
        Me.TabMain.CPTabPages.Add(Me.PageFound)
        Me.TabMain.CPTabPages.Add(Me.PageExpected)
        Me.TabMain.CPTabPages.Add(Me.PageSelected)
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
        Me.TabMain.mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.System
        Me.TabMain.Name = "CPTabControl"
        Me.TabMain.PositionTop = False
        Me.TabMain.RecordFocus = True
        Me.TabMain.SelectedPageIndex = 0
        Me.TabMain.SelectedTabPage = Me.PageSimulation
        Me.TabMain.ShrinkPagesToFit = True
        Me.TabMain.Size = New System.Drawing.Size(300, 600)
        Me.TabMain.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.None
        Me.TabMain.TabAreaColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TabMain.TabBoxInnerColor = System.Drawing.Color.White
        Me.TabMain.TabBoxLineColor = System.Drawing.SystemColors.ControlDark
        Me.TabMain.TabIndex = 6
        Me.TabMain.TabLook = Cydalio.Win.Controls.TabLookEnum.Gradient
        Me.TabMain.TextAlignment = System.Drawing.StringAlignment.Center
        Me.TabMain.TextColor = System.Drawing.SystemColors.ControlText
        Me.TabMain.TextInactiveColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'PageSimulation
        '
        Me.PageSimulation.BackColor = System.Drawing.SystemColors.Control
        Me.PageSimulation.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageSimulation.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageSimulation.Control = Nothing
        Me.PageSimulation.DrawBounds = New System.Drawing.Rectangle(3, 0, 20, 23)
        Me.PageSimulation.Image = Nothing
        Me.PageSimulation.ImageList = Nothing
        Me.PageSimulation.Location = New System.Drawing.Point(0, 0)
        Me.PageSimulation.Name = "CPSimulation"
        Me.PageSimulation.Selected = True
        Me.PageSimulation.Size = New System.Drawing.Size(300, 577)
        Me.PageSimulation.StartFocus = Nothing
        Me.PageSimulation.TabIndex = 5
        Me.PageSimulation.Title = "CPTabPage"
        Me.PageSimulation.ToolTip = ""
        '
        'PageDefault
        '
        Me.PageDefault.BackColor = System.Drawing.SystemColors.Control
        Me.PageDefault.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageDefault.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageDefault.Control = Nothing
        Me.PageDefault.DrawBounds = New System.Drawing.Rectangle(25, 0, 20, 23)
        Me.PageDefault.Image = Nothing
        Me.PageDefault.ImageList = Nothing
        Me.PageDefault.Location = New System.Drawing.Point(0, 0)
        Me.PageDefault.Name = "CPDefault"
        Me.PageDefault.Selected = False
        Me.PageDefault.Size = New System.Drawing.Size(300, 577)
        Me.PageDefault.StartFocus = Nothing
        Me.PageDefault.TabIndex = 7
        Me.PageDefault.Title = ""
        Me.PageDefault.ToolTip = ""
        '
        'PageFound
        '
        Me.PageFound.BackColor = System.Drawing.SystemColors.Control
        Me.PageFound.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageFound.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageFound.Control = Nothing
        Me.PageFound.DrawBounds = New System.Drawing.Rectangle(47, 0, 20, 23)
        Me.PageFound.Image = Nothing
        Me.PageFound.ImageList = Nothing
        Me.PageFound.Location = New System.Drawing.Point(0, 0)
        Me.PageFound.Name = "CPFound"
        Me.PageFound.Selected = False
        Me.PageFound.Size = New System.Drawing.Size(300, 577)
        Me.PageFound.StartFocus = Nothing
        Me.PageFound.TabIndex = 9
        Me.PageFound.Title = "CPTabPage"
        Me.PageFound.ToolTip = ""
        '
        'PageExpected
        '
        Me.PageExpected.BackColor = System.Drawing.SystemColors.Control
        Me.PageExpected.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageExpected.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageExpected.Control = Nothing
        Me.PageExpected.DrawBounds = New System.Drawing.Rectangle(69, 0, 20, 23)
        Me.PageExpected.Image = Nothing
        Me.PageExpected.ImageList = Nothing
        Me.PageExpected.Location = New System.Drawing.Point(0, 0)
        Me.PageExpected.Name = "CPExpected"
        Me.PageExpected.Selected = False
        Me.PageExpected.Size = New System.Drawing.Size(300, 577)
        Me.PageExpected.StartFocus = Nothing
        Me.PageExpected.TabIndex = 8
        Me.PageExpected.Title = "CPTabPage"
        Me.PageExpected.ToolTip = ""
        '
        'PageSelected
        '
        Me.PageSelected.BackColor = System.Drawing.SystemColors.Control
        Me.PageSelected.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageSelected.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageSelected.Control = Nothing
        Me.PageSelected.DrawBounds = New System.Drawing.Rectangle(91, 0, 20, 23)
        Me.PageSelected.Image = Nothing
        Me.PageSelected.ImageList = Nothing
        Me.PageSelected.Location = New System.Drawing.Point(0, 0)
        Me.PageSelected.Name = "CPSelected"
        Me.PageSelected.Selected = False
        Me.PageSelected.Size = New System.Drawing.Size(300, 577)
        Me.PageSelected.StartFocus = Nothing
        Me.PageSelected.TabIndex = 10
        Me.PageSelected.Title = ""
        Me.PageSelected.ToolTip = ""
        '
        'SegmentationExplorer
        '
        Me.Controls.Add(Me.TabMain)
        Me.Name = "SegmentationSource"
        Me.Size = New System.Drawing.Size(300, 600)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabMain As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageSimulation As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageDefault As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageFound As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageExpected As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSelected As Cydalio.Win.Controls.CPTabPage

End Class
