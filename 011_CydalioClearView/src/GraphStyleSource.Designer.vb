Partial Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel
        Me.GBColorGeneration = New C1.Win.C1InputPanel.InputGroupHeader
        Me.CboSelectedArea = New C1.Win.C1InputPanel.InputComboBox
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel
        Me.TBBackColor1 = New HostTextBox
        Me.ButtonBackcolor1 = New C1.Win.C1InputPanel.InputButton
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel
        Me.TBBackColor2 = New HostTextBox
        Me.ButtonBackColor2 = New C1.Win.C1InputPanel.InputButton
        Me.InputLabel3 = New C1.Win.C1InputPanel.InputLabel
        Me.TBForecolor = New HostTextBox
        Me.ButtonForeColor = New C1.Win.C1InputPanel.InputButton
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel4 = New C1.Win.C1InputPanel.InputLabel
        Me.TBFont = New HostTextBox
        Me.ButtonFont = New C1.Win.C1InputPanel.InputButton
        Me.InputGroupHeader4 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel5 = New C1.Win.C1InputPanel.InputLabel
        Me.TBBorderColor = New HostTextBox
        Me.ButtonBorderColor = New C1.Win.C1InputPanel.InputButton
        Me.InputLabel6 = New C1.Win.C1InputPanel.InputLabel
        Me.NUDBorderWidth = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputLabel7 = New C1.Win.C1InputPanel.InputLabel
        Me.CboBorderStyle = New C1.Win.C1InputPanel.InputComboBox
        Me.InputGroupHeader5 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel8 = New C1.Win.C1InputPanel.InputLabel
        Me.CboGradient = New C1.Win.C1InputPanel.InputComboBox
        Me.InputLabel11 = New C1.Win.C1InputPanel.InputLabel
        Me.CboHatch = New C1.Win.C1InputPanel.InputComboBox
        Me.InputLabel9 = New C1.Win.C1InputPanel.InputLabel
        Me.CboHorizontal = New C1.Win.C1InputPanel.InputComboBox
        Me.InputLabel10 = New C1.Win.C1InputPanel.InputLabel
        Me.CboVertical = New C1.Win.C1InputPanel.InputComboBox
        Me.InputLabel12 = New C1.Win.C1InputPanel.InputLabel
        Me.CboRotation = New C1.Win.C1InputPanel.InputComboBox
        Me.InputGroupHeader6 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.CboColorGeneration = New C1.Win.C1InputPanel.InputComboBox
        Me.GHAxisRotation = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel13 = New C1.Win.C1InputPanel.InputLabel
        Me.NBRotationAxisX = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputLabel14 = New C1.Win.C1InputPanel.InputLabel
        Me.NBRotationAxisY = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputLabel15 = New C1.Win.C1InputPanel.InputLabel
        Me.NBRotationAxisY2 = New C1.Win.C1InputPanel.InputNumericBox
        Me.dialogColor = New System.Windows.Forms.ColorDialog
        Me.dialogFont = New System.Windows.Forms.FontDialog
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainInputPanel
        '
        Me.MainInputPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainInputPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainInputPanel.Items.Add(Me.GBColorGeneration)
        Me.MainInputPanel.Items.Add(Me.CboSelectedArea)
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader2)
        Me.MainInputPanel.Items.Add(Me.InputLabel1)
        Me.MainInputPanel.Items.Add(Me.TBBackColor1)
        Me.MainInputPanel.Items.Add(Me.ButtonBackcolor1)
        Me.MainInputPanel.Items.Add(Me.InputLabel2)
        Me.MainInputPanel.Items.Add(Me.TBBackColor2)
        Me.MainInputPanel.Items.Add(Me.ButtonBackColor2)
        Me.MainInputPanel.Items.Add(Me.InputLabel3)
        Me.MainInputPanel.Items.Add(Me.TBForecolor)
        Me.MainInputPanel.Items.Add(Me.ButtonForeColor)
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader3)
        Me.MainInputPanel.Items.Add(Me.InputLabel4)
        Me.MainInputPanel.Items.Add(Me.TBFont)
        Me.MainInputPanel.Items.Add(Me.ButtonFont)
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader4)
        Me.MainInputPanel.Items.Add(Me.InputLabel5)
        Me.MainInputPanel.Items.Add(Me.TBBorderColor)
        Me.MainInputPanel.Items.Add(Me.ButtonBorderColor)
        Me.MainInputPanel.Items.Add(Me.InputLabel6)
        Me.MainInputPanel.Items.Add(Me.NUDBorderWidth)
        Me.MainInputPanel.Items.Add(Me.InputLabel7)
        Me.MainInputPanel.Items.Add(Me.CboBorderStyle)
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader5)
        Me.MainInputPanel.Items.Add(Me.InputLabel8)
        Me.MainInputPanel.Items.Add(Me.CboGradient)
        Me.MainInputPanel.Items.Add(Me.InputLabel11)
        Me.MainInputPanel.Items.Add(Me.CboHatch)
        Me.MainInputPanel.Items.Add(Me.InputLabel9)
        Me.MainInputPanel.Items.Add(Me.CboHorizontal)
        Me.MainInputPanel.Items.Add(Me.InputLabel10)
        Me.MainInputPanel.Items.Add(Me.CboVertical)
        Me.MainInputPanel.Items.Add(Me.InputLabel12)
        Me.MainInputPanel.Items.Add(Me.CboRotation)
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader6)
        Me.MainInputPanel.Items.Add(Me.CboColorGeneration)
        Me.MainInputPanel.Items.Add(Me.GHAxisRotation)
        Me.MainInputPanel.Items.Add(Me.InputLabel13)
        Me.MainInputPanel.Items.Add(Me.NBRotationAxisX)
        Me.MainInputPanel.Items.Add(Me.InputLabel14)
        Me.MainInputPanel.Items.Add(Me.NBRotationAxisY)
        Me.MainInputPanel.Items.Add(Me.InputLabel15)
        Me.MainInputPanel.Items.Add(Me.NBRotationAxisY2)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(200, 600)
        Me.MainInputPanel.TabIndex = 0
        Me.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
        '
        'GBColorGeneration
        '
        Me.GBColorGeneration.Name = "GBColorGeneration"
        Me.GBColorGeneration.Text = "Selected Area"
        '
        'CboSelectedArea
        '
        Me.CboSelectedArea.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboSelectedArea.Name = "CboSelectedArea"
        Me.CboSelectedArea.Width = 180
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Collapsible = True
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Colors"
        '
        'InputLabel1
        '
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "BackColor 1"
        Me.InputLabel1.Width = 58
        '
        'TBBackColor1
        '
        Me.TBBackColor1.BackColor = System.Drawing.SystemColors.Window
        Me.TBBackColor1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBBackColor1.ControlHeight = 21
        Me.TBBackColor1.ControlWidth = 100
        Me.TBBackColor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBBackColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TBBackColor1.Name = "TBBackColor1"
        '
        'ButtonBackcolor1
        '
        Me.ButtonBackcolor1.Name = "ButtonBackcolor1"
        Me.ButtonBackcolor1.Text = "..."
        '
        'InputLabel2
        '
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "BackColor 2"
        Me.InputLabel2.Width = 58
        '
        'TBBackColor2
        '
        Me.TBBackColor2.BackColor = System.Drawing.SystemColors.Window
        Me.TBBackColor2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBBackColor2.ControlHeight = 21
        Me.TBBackColor2.ControlWidth = 100
        Me.TBBackColor2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBBackColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TBBackColor2.Name = "TBBackColor2"
        '
        'ButtonBackColor2
        '
        Me.ButtonBackColor2.Name = "ButtonBackColor2"
        Me.ButtonBackColor2.Text = "..."
        '
        'InputLabel3
        '
        Me.InputLabel3.Name = "InputLabel3"
        Me.InputLabel3.Text = "ForeColor"
        Me.InputLabel3.Width = 58
        '
        'TBForecolor
        '
        Me.TBForecolor.BackColor = System.Drawing.SystemColors.Window
        Me.TBForecolor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBForecolor.ControlHeight = 21
        Me.TBForecolor.ControlWidth = 100
        Me.TBForecolor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBForecolor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TBForecolor.Name = "TBForecolor"
        '
        'ButtonForeColor
        '
        Me.ButtonForeColor.Name = "ButtonForeColor"
        Me.ButtonForeColor.Text = "..."
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.Collapsible = True
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "Font"
        '
        'InputLabel4
        '
        Me.InputLabel4.Name = "InputLabel4"
        Me.InputLabel4.Text = "Font"
        Me.InputLabel4.Width = 58
        '
        'TBFont
        '
        Me.TBFont.BackColor = System.Drawing.SystemColors.Window
        Me.TBFont.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBFont.ControlHeight = 21
        Me.TBFont.ControlWidth = 100
        Me.TBFont.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBFont.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TBFont.Name = "TBFont"
        '
        'ButtonFont
        '
        Me.ButtonFont.Name = "ButtonFont"
        Me.ButtonFont.Text = "..."
        '
        'InputGroupHeader4
        '
        Me.InputGroupHeader4.Collapsible = True
        Me.InputGroupHeader4.Name = "InputGroupHeader4"
        Me.InputGroupHeader4.Text = "Border"
        '
        'InputLabel5
        '
        Me.InputLabel5.Name = "InputLabel5"
        Me.InputLabel5.Text = "Color"
        Me.InputLabel5.Width = 58
        '
        'TBBorderColor
        '
        Me.TBBorderColor.BackColor = System.Drawing.SystemColors.Window
        Me.TBBorderColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBBorderColor.ControlHeight = 21
        Me.TBBorderColor.ControlWidth = 100
        Me.TBBorderColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBBorderColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TBBorderColor.Name = "TBBorderColor"
        '
        'ButtonBorderColor
        '
        Me.ButtonBorderColor.Name = "ButtonBorderColor"
        Me.ButtonBorderColor.Text = "..."
        '
        'InputLabel6
        '
        Me.InputLabel6.Name = "InputLabel6"
        Me.InputLabel6.Text = "Width"
        Me.InputLabel6.Width = 58
        '
        'NUDBorderWidth
        '
        Me.NUDBorderWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDBorderWidth.Name = "NUDBorderWidth"
        '
        'InputLabel7
        '
        Me.InputLabel7.Name = "InputLabel7"
        Me.InputLabel7.Text = "Style"
        Me.InputLabel7.Width = 58
        '
        'CboBorderStyle
        '
        Me.CboBorderStyle.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboBorderStyle.Name = "CboBorderStyle"
        Me.CboBorderStyle.Width = 125
        '
        'InputGroupHeader5
        '
        Me.InputGroupHeader5.Collapsible = True
        Me.InputGroupHeader5.Name = "InputGroupHeader5"
        Me.InputGroupHeader5.Text = "Effects"
        '
        'InputLabel8
        '
        Me.InputLabel8.Name = "InputLabel8"
        Me.InputLabel8.Text = "Gradient"
        Me.InputLabel8.Width = 58
        '
        'CboGradient
        '
        Me.CboGradient.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboGradient.Name = "CboGradient"
        Me.CboGradient.Width = 125
        '
        'InputLabel11
        '
        Me.InputLabel11.Name = "InputLabel11"
        Me.InputLabel11.Text = "Hatch"
        Me.InputLabel11.Width = 58
        '
        'CboHatch
        '
        Me.CboHatch.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboHatch.Name = "CboHatch"
        Me.CboHatch.Width = 125
        '
        'InputLabel9
        '
        Me.InputLabel9.Name = "InputLabel9"
        Me.InputLabel9.Text = "Horizontal"
        Me.InputLabel9.Width = 58
        '
        'CboHorizontal
        '
        Me.CboHorizontal.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboHorizontal.Name = "CboHorizontal"
        Me.CboHorizontal.Width = 125
        '
        'InputLabel10
        '
        Me.InputLabel10.Name = "InputLabel10"
        Me.InputLabel10.Text = "Vertical"
        Me.InputLabel10.Width = 58
        '
        'CboVertical
        '
        Me.CboVertical.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboVertical.Name = "CboVertical"
        Me.CboVertical.Width = 125
        '
        'InputLabel12
        '
        Me.InputLabel12.Name = "InputLabel12"
        Me.InputLabel12.Text = "Rotation"
        Me.InputLabel12.Width = 58
        '
        'CboRotation
        '
        Me.CboRotation.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboRotation.Name = "CboRotation"
        Me.CboRotation.Width = 125
        '
        'InputGroupHeader6
        '
        Me.InputGroupHeader6.Collapsed = True
        Me.InputGroupHeader6.Collapsible = True
        Me.InputGroupHeader6.Name = "InputGroupHeader6"
        Me.InputGroupHeader6.Text = "Chart Series Colors"
        '
        'CboColorGeneration
        '
        Me.CboColorGeneration.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboColorGeneration.Name = "CboColorGeneration"
        '
        'GHAxisRotation
        '
        Me.GHAxisRotation.Collapsible = True
        Me.GHAxisRotation.Name = "GHAxisRotation"
        Me.GHAxisRotation.Text = "Axis Rotation"
        '
        'InputLabel13
        '
        Me.InputLabel13.Name = "InputLabel13"
        Me.InputLabel13.Text = "Axis-X"
        Me.InputLabel13.Width = 58
        '
        'NBRotationAxisX
        '
        Me.NBRotationAxisX.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NBRotationAxisX.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NBRotationAxisX.Name = "NBRotationAxisX"
        '
        'InputLabel14
        '
        Me.InputLabel14.Name = "InputLabel14"
        Me.InputLabel14.Text = "Axis-Y"
        Me.InputLabel14.Width = 58
        '
        'NBRotationAxisY
        '
        Me.NBRotationAxisY.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NBRotationAxisY.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NBRotationAxisY.Name = "NBRotationAxisY"
        '
        'InputLabel15
        '
        Me.InputLabel15.Name = "InputLabel15"
        Me.InputLabel15.Text = "Axis-Y2"
        Me.InputLabel15.Width = 58
        '
        'NBRotationAxisY2
        '
        Me.NBRotationAxisY2.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NBRotationAxisY2.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NBRotationAxisY2.Name = "NBRotationAxisY2"
        '
        'dialogColor
        '
        Me.dialogColor.Color = System.Drawing.Color.White
        '
        'GraphStyleSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainInputPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "GraphStyleSource"
        Me.Size = New System.Drawing.Size(200, 600)
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GBColorGeneration As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents CboSelectedArea As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBBackColor1 As HostTextBox
    Friend WithEvents ButtonBackcolor1 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBBackColor2 As HostTextBox
    Friend WithEvents ButtonBackColor2 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBForecolor As HostTextBox
    Friend WithEvents ButtonForeColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBFont As HostTextBox
    Friend WithEvents ButtonFont As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader4 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel5 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBBorderColor As HostTextBox
    Friend WithEvents ButtonBorderColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel6 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDBorderWidth As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel7 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboBorderStyle As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader5 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel8 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboGradient As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel11 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboHatch As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel9 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboHorizontal As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel10 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboVertical As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel12 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboRotation As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader6 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents CboColorGeneration As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents GHAxisRotation As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel13 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NBRotationAxisX As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel14 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NBRotationAxisY As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel15 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NBRotationAxisY2 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents dialogColor As System.Windows.Forms.ColorDialog
    Friend WithEvents dialogFont As System.Windows.Forms.FontDialog
End Class
