Partial Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader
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
        Me.TBFONT = New HostTextBox
        Me.ButtonFont = New C1.Win.C1InputPanel.InputButton
        Me.GHBorder = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel5 = New C1.Win.C1InputPanel.InputLabel
        Me.TBBorderColor = New HostTextBox
        Me.ButtonBorderColor = New C1.Win.C1InputPanel.InputButton
        Me.InputLabel6 = New C1.Win.C1InputPanel.InputLabel
        Me.NUDBorderWidth = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputLabel7 = New C1.Win.C1InputPanel.InputLabel
        Me.CboBorderStyle = New C1.Win.C1InputPanel.InputComboBox
        Me.GHEffects = New C1.Win.C1InputPanel.InputGroupHeader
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
        Me.GHColorset = New C1.Win.C1InputPanel.InputGroupHeader
        Me.CboColorset = New C1.Win.C1InputPanel.InputComboBox
        Me.CboColorGeneration = New C1.Win.C1InputPanel.InputComboBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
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
        Me.MainInputPanel.Items.Add(Me.TBFONT)
        Me.MainInputPanel.Items.Add(Me.ButtonFont)
        Me.MainInputPanel.Items.Add(Me.GHBorder)
        Me.MainInputPanel.Items.Add(Me.InputLabel5)
        Me.MainInputPanel.Items.Add(Me.TBBorderColor)
        Me.MainInputPanel.Items.Add(Me.ButtonBorderColor)
        Me.MainInputPanel.Items.Add(Me.InputLabel6)
        Me.MainInputPanel.Items.Add(Me.NUDBorderWidth)
        Me.MainInputPanel.Items.Add(Me.InputLabel7)
        Me.MainInputPanel.Items.Add(Me.CboBorderStyle)
        Me.MainInputPanel.Items.Add(Me.GHEffects)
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
        Me.MainInputPanel.Items.Add(Me.GHColorset)
        Me.MainInputPanel.Items.Add(Me.CboColorset)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(200, 551)
        Me.MainInputPanel.TabIndex = 0
        Me.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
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
        Me.InputGroupHeader2.Collapsed = True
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
        Me.TBBackColor1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBBackColor1.Height = 21
        Me.TBBackColor1.Width = 100
        Me.TBBackColor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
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
        Me.TBBackColor2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBBackColor2.Height = 21
        Me.TBBackColor2.Width = 100
        Me.TBBackColor2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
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
        Me.TBForecolor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBForecolor.Height = 21
        Me.TBForecolor.Width = 100
        Me.TBForecolor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBForecolor.Name = "TBForecolor"
        '
        'ButtonForeColor
        '
        Me.ButtonForeColor.Name = "ButtonForeColor"
        Me.ButtonForeColor.Text = "..."
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.Collapsed = True
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "Font"
        '
        'InputLabel4
        '
        Me.InputLabel4.Name = "InputLabel4"
        Me.InputLabel4.Text = "Font"
        Me.InputLabel4.Width = 58
        '
        'TBFONT
        '
        Me.TBFONT.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBFONT.Height = 21
        Me.TBFONT.Width = 100
        Me.TBFONT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TBFONT.Name = "TBFont"
        '
        'ButtonFont
        '
        Me.ButtonFont.Name = "ButtonFont"
        Me.ButtonFont.Text = "..."
        '
        'GHBorder
        '
        Me.GHBorder.Collapsed = True
        Me.GHBorder.Name = "GHBorder"
        Me.GHBorder.Text = "Border"
        '
        'InputLabel5
        '
        Me.InputLabel5.Name = "InputLabel5"
        Me.InputLabel5.Text = "Color"
        Me.InputLabel5.Width = 58
        '
        'TBBorderColor
        '
        Me.TBBorderColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TBBorderColor.Height = 21
        Me.TBBorderColor.Width = 100
        Me.TBBorderColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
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
        'GHEffects
        '
        Me.GHEffects.Collapsed = True
        Me.GHEffects.Name = "GHEffects"
        Me.GHEffects.Text = "Effects"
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
        'GHColorset
        '
        Me.GHColorset.Collapsed = True
        Me.GHColorset.Name = "GHColorset"
        Me.GHColorset.Text = "Colorset"
        '
        'CboColorset
        '
        Me.CboColorset.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboColorset.Name = "CboColorset"
        Me.CboColorset.Width = 180
        '
        'Graph3DStyleSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainInputPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "Graph3DStyleSource"
        Me.Size = New System.Drawing.Size(200, 551)
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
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
    Friend WithEvents TBFONT As HostTextBox
    Friend WithEvents ButtonFont As C1.Win.C1InputPanel.InputButton
    Friend WithEvents GHBorder As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel5 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBBorderColor As HostTextBox
    Friend WithEvents ButtonBorderColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel6 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDBorderWidth As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel7 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboBorderStyle As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents GHEffects As C1.Win.C1InputPanel.InputGroupHeader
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
    Friend WithEvents GHColorset As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents CboColorset As C1.Win.C1InputPanel.InputComboBox
    Private WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Private WithEvents FontDialog1 As System.Windows.Forms.FontDialog
End Class
