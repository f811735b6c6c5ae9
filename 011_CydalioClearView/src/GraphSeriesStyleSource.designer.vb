Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Partial Class GraphSeriesStyleSource
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CboGradient = New C1.Win.C1InputPanel.InputComboBox
        Me.InputLabel5 = New C1.Win.C1InputPanel.InputLabel
        Me.CboFillStyle = New C1.Win.C1InputPanel.InputComboBox
        Me.InputLabel4 = New C1.Win.C1InputPanel.InputLabel
        Me.ButtonFillColor2 = New C1.Win.C1InputPanel.InputButton
        Me.TBFillColor2 = New HostTextBox
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel
        Me.ButtonFillColor1 = New C1.Win.C1InputPanel.InputButton
        Me.TBFillColor1 = New HostTextBox
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel
        Me.GHColors = New C1.Win.C1InputPanel.InputGroupHeader
        Me.GHSelectedArea = New C1.Win.C1InputPanel.InputGroupHeader
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel
        Me.CboSelectedSeries = New C1.Win.C1InputPanel.InputComboBox
        Me.GHDisplay = New C1.Win.C1InputPanel.InputGroupHeader
        Me.CboDisplay = New C1.Win.C1InputPanel.InputComboBox
        Me.ButtonDisplayMore = New C1.Win.C1InputPanel.InputButton
        Me.InputLabel11 = New C1.Win.C1InputPanel.InputLabel
        Me.CboHatch = New C1.Win.C1InputPanel.InputComboBox
        Me.GHLineStyle = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel3 = New C1.Win.C1InputPanel.InputLabel
        Me.CboPattern = New C1.Win.C1InputPanel.InputComboBox
        Me.InputLabel6 = New C1.Win.C1InputPanel.InputLabel
        Me.INBThickness = New C1.Win.C1InputPanel.InputNumericBox
        Me.GHSymbolStyle = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel8 = New C1.Win.C1InputPanel.InputLabel
        Me.TBSymbolColor = New HostTextBox
        Me.ButtonSymbolColor = New C1.Win.C1InputPanel.InputButton
        Me.InputLabel9 = New C1.Win.C1InputPanel.InputLabel
        Me.CboShape = New C1.Win.C1InputPanel.InputComboBox
        Me.InputLabel10 = New C1.Win.C1InputPanel.InputLabel
        Me.INBSymbolSize = New C1.Win.C1InputPanel.InputNumericBox
        Me.GHApplyAll = New C1.Win.C1InputPanel.InputGroupHeader
        Me.ICHType = New C1.Win.C1InputPanel.InputCheckBox
        Me.ICHGradient = New C1.Win.C1InputPanel.InputCheckBox
        Me.ICHHatch = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
        Me.ICHPattern = New C1.Win.C1InputPanel.InputCheckBox
        Me.ICHThickness = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator
        Me.ICHShape = New C1.Win.C1InputPanel.InputCheckBox
        Me.ICHSize = New C1.Win.C1InputPanel.InputCheckBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CboGradient
        '
        Me.CboGradient.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboGradient.Name = "CboGradient"
        Me.CboGradient.Width = 125
        '
        'InputLabel5
        '
        Me.InputLabel5.Name = "InputLabel5"
        Me.InputLabel5.Text = "Gradient"
        Me.InputLabel5.Width = 58
        '
        'CboFillStyle
        '
        Me.CboFillStyle.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboFillStyle.Name = "CboFillStyle"
        Me.CboFillStyle.Width = 125
        '
        'InputLabel4
        '
        Me.InputLabel4.Name = "InputLabel4"
        Me.InputLabel4.Text = "Type"
        Me.InputLabel4.Width = 58
        '
        'ButtonFillColor2
        '
        Me.ButtonFillColor2.Name = "ButtonFillColor2"
        Me.ButtonFillColor2.Text = "..."
        '
        'TBFillColor2
        '
        Me.TBFillColor2.BackColor = System.Drawing.SystemColors.Control
        Me.TBFillColor2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBFillColor2.Height = 21
        Me.TBFillColor2.Width = 100
        Me.TBFillColor2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBFillColor2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TBFillColor2.Name = "TBFillColor2"
        '
        'InputLabel2
        '
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "Color 2"
        Me.InputLabel2.Width = 58
        '
        'ButtonFillColor1
        '
        Me.ButtonFillColor1.Name = "ButtonFillColor1"
        Me.ButtonFillColor1.Text = "..."
        '
        'TBFillColor1
        '
        Me.TBFillColor1.BackColor = System.Drawing.SystemColors.Control
        Me.TBFillColor1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBFillColor1.Height = 21
        Me.TBFillColor1.Width = 100
        Me.TBFillColor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBFillColor1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TBFillColor1.Name = "TBFillColor1"
        '
        'InputLabel1
        '
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "Color 1"
        Me.InputLabel1.Width = 58
        '
        'GHColors
        '
        Me.GHColors.Collapsible = True
        Me.GHColors.Name = "GHColors"
        Me.GHColors.Text = "Fill Style"
        '
        'GHSelectedArea
        '
        Me.GHSelectedArea.Name = "GHSelectedArea"
        Me.GHSelectedArea.Text = "Selected Series"
        '
        'MainInputPanel
        '
        Me.MainInputPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainInputPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainInputPanel.Items.Add(Me.GHSelectedArea)
        Me.MainInputPanel.Items.Add(Me.CboSelectedSeries)
        Me.MainInputPanel.Items.Add(Me.ButtonDisplayMore)
        Me.MainInputPanel.Items.Add(Me.GHDisplay)
        Me.MainInputPanel.Items.Add(Me.CboDisplay)
        Me.MainInputPanel.Items.Add(Me.GHColors)
        Me.MainInputPanel.Items.Add(Me.InputLabel1)
        Me.MainInputPanel.Items.Add(Me.TBFillColor1)
        Me.MainInputPanel.Items.Add(Me.ButtonFillColor1)
        Me.MainInputPanel.Items.Add(Me.InputLabel2)
        Me.MainInputPanel.Items.Add(Me.TBFillColor2)
        Me.MainInputPanel.Items.Add(Me.ButtonFillColor2)
        Me.MainInputPanel.Items.Add(Me.InputLabel4)
        Me.MainInputPanel.Items.Add(Me.CboFillStyle)
        Me.MainInputPanel.Items.Add(Me.InputLabel5)
        Me.MainInputPanel.Items.Add(Me.CboGradient)
        Me.MainInputPanel.Items.Add(Me.InputLabel11)
        Me.MainInputPanel.Items.Add(Me.CboHatch)
        Me.MainInputPanel.Items.Add(Me.GHLineStyle)
        Me.MainInputPanel.Items.Add(Me.InputLabel3)
        Me.MainInputPanel.Items.Add(Me.CboPattern)
        Me.MainInputPanel.Items.Add(Me.InputLabel6)
        Me.MainInputPanel.Items.Add(Me.INBThickness)
        Me.MainInputPanel.Items.Add(Me.GHSymbolStyle)
        Me.MainInputPanel.Items.Add(Me.InputLabel8)
        Me.MainInputPanel.Items.Add(Me.TBSymbolColor)
        Me.MainInputPanel.Items.Add(Me.ButtonSymbolColor)
        Me.MainInputPanel.Items.Add(Me.InputLabel9)
        Me.MainInputPanel.Items.Add(Me.CboShape)
        Me.MainInputPanel.Items.Add(Me.InputLabel10)
        Me.MainInputPanel.Items.Add(Me.INBSymbolSize)
        Me.MainInputPanel.Items.Add(Me.GHApplyAll)
        Me.MainInputPanel.Items.Add(Me.ICHType)
        Me.MainInputPanel.Items.Add(Me.ICHGradient)
        Me.MainInputPanel.Items.Add(Me.ICHHatch)
        Me.MainInputPanel.Items.Add(Me.InputSeparator1)
        Me.MainInputPanel.Items.Add(Me.ICHPattern)
        Me.MainInputPanel.Items.Add(Me.ICHThickness)
        Me.MainInputPanel.Items.Add(Me.InputSeparator2)
        Me.MainInputPanel.Items.Add(Me.ICHShape)
        Me.MainInputPanel.Items.Add(Me.ICHSize)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(200, 600)
        Me.MainInputPanel.TabIndex = 1
        Me.MainInputPanel.VisualStyle = CType(6, C1.Win.C1InputPanel.VisualStyle)
        '
        'CboSelectedSeries
        '
        Me.CboSelectedSeries.Break = C1.Win.C1InputPanel.BreakType.None
        Me.CboSelectedSeries.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboSelectedSeries.Name = "CboSelectedSeries"
        Me.CboSelectedSeries.Width = 160
        '
        'GHDisplay
        '
        Me.GHDisplay.Collapsible = True
        Me.GHDisplay.Name = "GHDisplay"
        Me.GHDisplay.Text = "Display"
        '
        'CboDisplay
        '
        Me.CboDisplay.Break = C1.Win.C1InputPanel.BreakType.None
        Me.CboDisplay.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboDisplay.Name = "CboDisplay"
        Me.CboDisplay.Width = 160
        '
        'ButtonDisplayMore
        '
        Me.ButtonDisplayMore.Name = "ButtonDisplayMore"
        Me.ButtonDisplayMore.Text = "..."
        '
        'InputLabel11
        '
        Me.InputLabel11.Name = "InputLabel11"
        Me.InputLabel11.Text = "Hatch"
        Me.InputLabel11.Width = 58
        '
        'CboHatch
        '
        Me.CboHatch.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboHatch.Name = "CboHatch"
        Me.CboHatch.Width = 125
        '
        'GHLineStyle
        '
        Me.GHLineStyle.Collapsible = True
        Me.GHLineStyle.Name = "GHLineStyle"
        Me.GHLineStyle.Text = "Line Style"
        '
        'InputLabel3
        '
        Me.InputLabel3.Name = "InputLabel3"
        Me.InputLabel3.Text = "Pattern"
        Me.InputLabel3.Width = 58
        '
        'CboPattern
        '
        Me.CboPattern.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboPattern.Name = "CboPattern"
        '
        'InputLabel6
        '
        Me.InputLabel6.Name = "InputLabel6"
        Me.InputLabel6.Text = "Thickness"
        Me.InputLabel6.Width = 58
        '
        'INBThickness
        '
        Me.INBThickness.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.INBThickness.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.INBThickness.Name = "INBThickness"
        '
        'GHSymbolStyle
        '
        Me.GHSymbolStyle.Collapsible = True
        Me.GHSymbolStyle.Name = "GHSymbolStyle"
        Me.GHSymbolStyle.Text = "Symbol Style"
        '
        'InputLabel8
        '
        Me.InputLabel8.Name = "InputLabel8"
        Me.InputLabel8.Text = "Color"
        Me.InputLabel8.Width = 58
        '
        'TBSymbolColor
        '
        Me.TBSymbolColor.BackColor = System.Drawing.SystemColors.Control
        Me.TBSymbolColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBSymbolColor.Height = 21
        Me.TBSymbolColor.Width = 100
        Me.TBSymbolColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBSymbolColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TBSymbolColor.Name = "TBSymbolColor"
        '
        'ButtonSymbolColor
        '
        Me.ButtonSymbolColor.Name = "ButtonSymbolColor"
        Me.ButtonSymbolColor.Text = "..."
        '
        'InputLabel9
        '
        Me.InputLabel9.Name = "InputLabel9"
        Me.InputLabel9.Text = "Shape"
        Me.InputLabel9.Width = 58
        '
        'CboShape
        '
        Me.CboShape.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboShape.Name = "CboShape"
        '
        'InputLabel10
        '
        Me.InputLabel10.Name = "InputLabel10"
        Me.InputLabel10.Text = "Size"
        Me.InputLabel10.Width = 58
        '
        'INBSymbolSize
        '
        Me.INBSymbolSize.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.INBSymbolSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.INBSymbolSize.Name = "INBSymbolSize"
        '
        'GHApplyAll
        '
        Me.GHApplyAll.Collapsible = True
        Me.GHApplyAll.Name = "GHApplyAll"
        Me.GHApplyAll.Text = "Apply to all series"
        '
        'ICHType
        '
        Me.ICHType.Break = C1.Win.C1InputPanel.BreakType.None
        Me.ICHType.Name = "ICHType"
        Me.ICHType.Text = "Type"
        Me.ICHType.Width = 80
        '
        'ICHGradient
        '
        Me.ICHGradient.Name = "ICHGradient"
        Me.ICHGradient.Text = "Gradient"
        Me.ICHGradient.Width = 80
        '
        'ICHHatch
        '
        Me.ICHHatch.Name = "ICHHatch"
        Me.ICHHatch.Text = "Hatch"
        Me.ICHHatch.Width = 80
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Width = 180
        '
        'ICHPattern
        '
        Me.ICHPattern.Break = C1.Win.C1InputPanel.BreakType.None
        Me.ICHPattern.Name = "ICHPattern"
        Me.ICHPattern.Text = "Pattern"
        Me.ICHPattern.Width = 80
        '
        'ICHThickness
        '
        Me.ICHThickness.Name = "ICHThickness"
        Me.ICHThickness.Text = "Thickness"
        Me.ICHThickness.Width = 80
        '
        'InputSeparator2
        '
        Me.InputSeparator2.Name = "InputSeparator2"
        Me.InputSeparator2.Width = 180
        '
        'ICHShape
        '
        Me.ICHShape.Break = C1.Win.C1InputPanel.BreakType.None
        Me.ICHShape.Name = "ICHShape"
        Me.ICHShape.Text = "Shape"
        Me.ICHShape.Width = 80
        '
        'ICHSize
        '
        Me.ICHSize.Name = "ICHSize"
        Me.ICHSize.Text = "Size"
        Me.ICHSize.Width = 80
        '
        'GraphSeriesStyleSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainInputPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "GraphSeriesStyleSource"
        Me.Size = New System.Drawing.Size(200, 600)
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CboGradient As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel5 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboFillStyle As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents ButtonFillColor2 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents TBFillColor2 As HostTextBox
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents ButtonFillColor1 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents TBFillColor1 As HostTextBox
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents GHColors As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents GHSelectedArea As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents CboSelectedSeries As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents GHDisplay As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents CboDisplay As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents ButtonDisplayMore As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel11 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboHatch As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents GHLineStyle As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboPattern As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel6 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents INBThickness As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents GHSymbolStyle As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel8 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBSymbolColor As HostTextBox
    Friend WithEvents ButtonSymbolColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel9 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboShape As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel10 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents INBSymbolSize As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents GHApplyAll As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ICHType As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ICHGradient As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ICHHatch As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents ICHPattern As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ICHThickness As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents ICHShape As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ICHSize As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog

End Class
