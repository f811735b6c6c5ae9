' Left out (README): a second graph style explorer (GraphStyleSource is the built one, in GraphStylesExplorer): nothing that builds creates it.
Partial Class GraphStyleSource2
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.CboSelectedArea = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel()
        Me.TBBackColor1 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.ButtonBackcolor1 = New C1.Win.C1InputPanel.InputButton()
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel()
        Me.TBBackColor2 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.ButtonBackColor2 = New C1.Win.C1InputPanel.InputButton()
        Me.InputLabel3 = New C1.Win.C1InputPanel.InputLabel()
        Me.TBForecolor = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.ButtonForeColor = New C1.Win.C1InputPanel.InputButton()
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.InputLabel4 = New C1.Win.C1InputPanel.InputLabel()
        Me.TBFont = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.ButtonFont = New C1.Win.C1InputPanel.InputButton()
        Me.InputGroupHeader4 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.InputLabel5 = New C1.Win.C1InputPanel.InputLabel()
        Me.TBBorderColor = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.ButtonBorderColor = New C1.Win.C1InputPanel.InputButton()
        Me.InputLabel6 = New C1.Win.C1InputPanel.InputLabel()
        Me.NUDBorderWidth = New C1.Win.C1InputPanel.InputNumericBox()
        Me.InputLabel7 = New C1.Win.C1InputPanel.InputLabel()
        Me.CboBorderStyle = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputGroupHeader5 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.InputLabel8 = New C1.Win.C1InputPanel.InputLabel()
        Me.CboGradient = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputLabel11 = New C1.Win.C1InputPanel.InputLabel()
        Me.CboHatch = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputLabel9 = New C1.Win.C1InputPanel.InputLabel()
        Me.CboHorizontal = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputLabel10 = New C1.Win.C1InputPanel.InputLabel()
        Me.CboVertical = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputLabel12 = New C1.Win.C1InputPanel.InputLabel()
        Me.CboRotation = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputGroupHeader6 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.CboSchema = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblSchema1 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema1 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema1 = New C1.Win.C1InputPanel.InputButton()
        Me.lblSchema2 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema2 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema2 = New C1.Win.C1InputPanel.InputButton()
        Me.lblSchema3 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema3 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema3 = New C1.Win.C1InputPanel.InputButton()
        Me.lblSchema4 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema4 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema4 = New C1.Win.C1InputPanel.InputButton()
        Me.lblSchema5 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema5 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema5 = New C1.Win.C1InputPanel.InputButton()
        Me.lblSchema6 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema6 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema6 = New C1.Win.C1InputPanel.InputButton()
        Me.lblSchema7 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema7 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema7 = New C1.Win.C1InputPanel.InputButton()
        Me.lblSchema8 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema8 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema8 = New C1.Win.C1InputPanel.InputButton()
        Me.lblSchema9 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema9 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema9 = New C1.Win.C1InputPanel.InputButton()
        Me.lblSchema10 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSchema10 = New Cydalio.Win.Controls.Editors.HostTextBox()
        Me.btnSchema10 = New C1.Win.C1InputPanel.InputButton()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainInputPanel
        '
        Me.MainInputPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainInputPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader1)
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
        Me.MainInputPanel.Items.Add(Me.CboSchema)
        Me.MainInputPanel.Items.Add(Me.lblSchema1)
        Me.MainInputPanel.Items.Add(Me.txtSchema1)
        Me.MainInputPanel.Items.Add(Me.btnSchema1)
        Me.MainInputPanel.Items.Add(Me.lblSchema2)
        Me.MainInputPanel.Items.Add(Me.txtSchema2)
        Me.MainInputPanel.Items.Add(Me.btnSchema2)
        Me.MainInputPanel.Items.Add(Me.lblSchema3)
        Me.MainInputPanel.Items.Add(Me.txtSchema3)
        Me.MainInputPanel.Items.Add(Me.btnSchema3)
        Me.MainInputPanel.Items.Add(Me.lblSchema4)
        Me.MainInputPanel.Items.Add(Me.txtSchema4)
        Me.MainInputPanel.Items.Add(Me.btnSchema4)
        Me.MainInputPanel.Items.Add(Me.lblSchema5)
        Me.MainInputPanel.Items.Add(Me.txtSchema5)
        Me.MainInputPanel.Items.Add(Me.btnSchema5)
        Me.MainInputPanel.Items.Add(Me.lblSchema6)
        Me.MainInputPanel.Items.Add(Me.txtSchema6)
        Me.MainInputPanel.Items.Add(Me.btnSchema6)
        Me.MainInputPanel.Items.Add(Me.lblSchema7)
        Me.MainInputPanel.Items.Add(Me.txtSchema7)
        Me.MainInputPanel.Items.Add(Me.btnSchema7)
        Me.MainInputPanel.Items.Add(Me.lblSchema8)
        Me.MainInputPanel.Items.Add(Me.txtSchema8)
        Me.MainInputPanel.Items.Add(Me.btnSchema8)
        Me.MainInputPanel.Items.Add(Me.lblSchema9)
        Me.MainInputPanel.Items.Add(Me.txtSchema9)
        Me.MainInputPanel.Items.Add(Me.btnSchema9)
        Me.MainInputPanel.Items.Add(Me.lblSchema10)
        Me.MainInputPanel.Items.Add(Me.txtSchema10)
        Me.MainInputPanel.Items.Add(Me.btnSchema10)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(200, 550)
        Me.MainInputPanel.TabIndex = 0
        Me.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Selected Area"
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
        Me.TBBackColor1.Height = 21
        Me.TBBackColor1.Width = 100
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
        Me.TBBackColor2.Height = 21
        Me.TBBackColor2.Width = 100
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
        Me.TBForecolor.Height = 21
        Me.TBForecolor.Width = 100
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
        Me.TBFont.Height = 21
        Me.TBFont.Width = 100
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
        Me.TBBorderColor.Height = 21
        Me.TBBorderColor.Width = 100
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
        Me.InputGroupHeader6.Text = STYLE_NAME_COLOR_SCHEMA
        '
        'CboSchema
        '
        Me.CboSchema.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboSchema.Name = "CboSchema"
        Me.CboSchema.Width = 180
        '
        'lblSchema1
        '
        Me.lblSchema1.Name = "lblSchema1"
        Me.lblSchema1.Text = "SCH-"
        Me.lblSchema1.Width = 40
        '
        'txtSchema1
        '
        Me.txtSchema1.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema1.Height = 21
        Me.txtSchema1.Width = 100
        Me.txtSchema1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema1.Name = "txtSchema1"
        '
        'btnSchema1
        '
        Me.btnSchema1.Name = "btnSchema1"
        Me.btnSchema1.Text = "..."
        '
        'lblSchema2
        '
        Me.lblSchema2.Name = "lblSchema2"
        Me.lblSchema2.Text = "SCH-"
        Me.lblSchema2.Width = 40
        '
        'txtSchema2
        '
        Me.txtSchema2.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema2.Height = 21
        Me.txtSchema2.Width = 100
        Me.txtSchema2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema2.Name = "txtSchema2"
        '
        'btnSchema2
        '
        Me.btnSchema2.Name = "btnSchema2"
        Me.btnSchema2.Text = "..."
        '
        'lblSchema3
        '
        Me.lblSchema3.Name = "lblSchema3"
        Me.lblSchema3.Text = "SCH-"
        Me.lblSchema3.Width = 40
        '
        'txtSchema3
        '
        Me.txtSchema3.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema3.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema3.Height = 21
        Me.txtSchema3.Width = 100
        Me.txtSchema3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema3.Name = "txtSchema3"
        '
        'btnSchema3
        '
        Me.btnSchema3.Name = "btnSchema3"
        Me.btnSchema3.Text = "..."
        '
        'lblSchema4
        '
        Me.lblSchema4.Name = "lblSchema4"
        Me.lblSchema4.Text = "SCH-"
        Me.lblSchema4.Width = 40
        '
        'txtSchema4
        '
        Me.txtSchema4.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema4.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema4.Height = 21
        Me.txtSchema4.Width = 100
        Me.txtSchema4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema4.Name = "txtSchema4"
        '
        'btnSchema4
        '
        Me.btnSchema4.Name = "btnSchema4"
        Me.btnSchema4.Text = "..."
        '
        'lblSchema5
        '
        Me.lblSchema5.Name = "lblSchema5"
        Me.lblSchema5.Text = "SCH-"
        Me.lblSchema5.Width = 40
        '
        'txtSchema5
        '
        Me.txtSchema5.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema5.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema5.Height = 21
        Me.txtSchema5.Width = 100
        Me.txtSchema5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema5.Name = "txtSchema5"
        '
        'btnSchema5
        '
        Me.btnSchema5.Name = "btnSchema5"
        Me.btnSchema5.Text = "..."
        '
        'lblSchema6
        '
        Me.lblSchema6.Name = "lblSchema6"
        Me.lblSchema6.Text = "SCH-"
        Me.lblSchema6.Width = 40
        '
        'txtSchema6
        '
        Me.txtSchema6.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema6.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema6.Height = 21
        Me.txtSchema6.Width = 100
        Me.txtSchema6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema6.Name = "txtSchema6"
        '
        'btnSchema6
        '
        Me.btnSchema6.Name = "btnSchema6"
        Me.btnSchema6.Text = "..."
        '
        'lblSchema7
        '
        Me.lblSchema7.Name = "lblSchema7"
        Me.lblSchema7.Text = "SCH-"
        Me.lblSchema7.Width = 40
        '
        'txtSchema7
        '
        Me.txtSchema7.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema7.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema7.Height = 21
        Me.txtSchema7.Width = 100
        Me.txtSchema7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema7.Name = "txtSchema7"
        '
        'btnSchema7
        '
        Me.btnSchema7.Name = "btnSchema7"
        Me.btnSchema7.Text = "..."
        '
        'lblSchema8
        '
        Me.lblSchema8.Name = "lblSchema8"
        Me.lblSchema8.Text = "SCH-"
        Me.lblSchema8.Width = 40
        '
        'txtSchema8
        '
        Me.txtSchema8.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema8.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema8.Height = 21
        Me.txtSchema8.Width = 100
        Me.txtSchema8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema8.Name = "txtSchema8"
        '
        'btnSchema8
        '
        Me.btnSchema8.Name = "btnSchema8"
        Me.btnSchema8.Text = "..."
        '
        'lblSchema9
        '
        Me.lblSchema9.Name = "lblSchema9"
        Me.lblSchema9.Text = "SCH-"
        Me.lblSchema9.Width = 40
        '
        'txtSchema9
        '
        Me.txtSchema9.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema9.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema9.Height = 21
        Me.txtSchema9.Width = 100
        Me.txtSchema9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema9.Name = "txtSchema9"
        '
        'btnSchema9
        '
        Me.btnSchema9.Name = "btnSchema9"
        Me.btnSchema9.Text = "..."
        '
        'lblSchema10
        '
        Me.lblSchema10.Name = "lblSchema10"
        Me.lblSchema10.Text = "SCH-"
        Me.lblSchema10.Width = 40
        '
        'txtSchema10
        '
        Me.txtSchema10.BackColor = System.Drawing.SystemColors.Window
        Me.txtSchema10.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSchema10.Height = 21
        Me.txtSchema10.Width = 100
        Me.txtSchema10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSchema10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchema10.Name = "txtSchema10"
        '
        'btnSchema10
        '
        Me.btnSchema10.Name = "btnSchema10"
        Me.btnSchema10.Text = "..."
        '
        'FontDialog1
        '
        Me.FontDialog1.Color = System.Drawing.SystemColors.ControlText
        '
        'GraphStyleSource2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainInputPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "GraphStyleSource2"
        Me.Size = New System.Drawing.Size(200, 550)
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
