Namespace Win.OLAP.Source
Partial Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel()
        Me.GHGeneral = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.LabelName = New C1.Win.C1InputPanel.InputLabel()
        Me.txtExceptionName = New C1.Win.C1InputPanel.InputTextBox()
        Me.GHOperator = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.RBLess = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBGreater = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBLessEqual = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBGreaterEqual = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBEqual = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBNotEqual = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBBetween = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBOutside = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBTop = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBTopPercent = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBBottom = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBBottomPercent = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBAboveAverage = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBBelowAverage = New C1.Win.C1InputPanel.InputRadioButton()
        Me.InputSeparator5 = New C1.Win.C1InputPanel.InputSeparator()
        Me.chkExcludeEmptyCells = New C1.Win.C1InputPanel.InputCheckBox()
        Me.GHSettings = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.LabelValue1 = New C1.Win.C1InputPanel.InputLabel()
        Me.C1Value = New C1.Win.C1InputPanel.InputNumericBox()
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator()
        Me.LabelMinFont = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMinimumFont = New ExceptionTextBox()
        Me.btnSelectMinimumFont = New C1.Win.C1InputPanel.InputButton()
        Me.LabelMinBackColor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMinimumBackColor = New ExceptionTextBox()
        Me.btnSelectMinimumBackColor = New C1.Win.C1InputPanel.InputButton()
        Me.LabelMinForeColor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMinimumForeColor = New ExceptionTextBox()
        Me.btnSelectMinimumForeColor = New C1.Win.C1InputPanel.InputButton()
        Me.LabelMinBorderColor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMinimumBorderColor = New ExceptionTextBox()
        Me.btnSelectMinimumBorderColor = New C1.Win.C1InputPanel.InputButton()
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator()
        Me.LabelMinPreview = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPreviewMinimum = New ExceptionTextBox()
        Me.GHSettings2 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.LabelValue2 = New C1.Win.C1InputPanel.InputLabel()
        Me.C1Value2 = New C1.Win.C1InputPanel.InputNumericBox()
        Me.InputSeparator3 = New C1.Win.C1InputPanel.InputSeparator()
        Me.LabelMaxFont = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMaximumFont = New ExceptionTextBox()
        Me.btnSelectMaximumFont = New C1.Win.C1InputPanel.InputButton()
        Me.LabelMaxBackColor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMaximumBackColor = New ExceptionTextBox()
        Me.btnSelectMaximumBackColor = New C1.Win.C1InputPanel.InputButton()
        Me.LabelMaxForeColor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMaximumForeColor = New ExceptionTextBox()
        Me.btnSelectMaximumForeColor = New C1.Win.C1InputPanel.InputButton()
        Me.LabelMaxBorderColor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMaximumBorderColor = New ExceptionTextBox()
        Me.btnSelectMaximumBorderColor = New C1.Win.C1InputPanel.InputButton()
        Me.InputSeparator4 = New C1.Win.C1InputPanel.InputSeparator()
        Me.LabelMaxPreview = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPreviewMaximum = New ExceptionTextBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 431)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(492, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Text = "Help"
        '
        'ButtonOK
        '
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Text = "Accept"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Text = "Cancel"
        '
        'MainInputPanel
        '
        Me.MainInputPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainInputPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainInputPanel.Items.Add(Me.GHGeneral)
        Me.MainInputPanel.Items.Add(Me.LabelName)
        Me.MainInputPanel.Items.Add(Me.txtExceptionName)
        Me.MainInputPanel.Items.Add(Me.GHOperator)
        Me.MainInputPanel.Items.Add(Me.RBLess)
        Me.MainInputPanel.Items.Add(Me.RBGreater)
        Me.MainInputPanel.Items.Add(Me.RBLessEqual)
        Me.MainInputPanel.Items.Add(Me.RBGreaterEqual)
        Me.MainInputPanel.Items.Add(Me.RBEqual)
        Me.MainInputPanel.Items.Add(Me.RBNotEqual)
        Me.MainInputPanel.Items.Add(Me.RBBetween)
        Me.MainInputPanel.Items.Add(Me.RBOutside)
        Me.MainInputPanel.Items.Add(Me.RBTop)
        Me.MainInputPanel.Items.Add(Me.RBTopPercent)
        Me.MainInputPanel.Items.Add(Me.RBBottom)
        Me.MainInputPanel.Items.Add(Me.RBBottomPercent)
        Me.MainInputPanel.Items.Add(Me.RBAboveAverage)
        Me.MainInputPanel.Items.Add(Me.RBBelowAverage)
        Me.MainInputPanel.Items.Add(Me.InputSeparator5)
        Me.MainInputPanel.Items.Add(Me.chkExcludeEmptyCells)
        Me.MainInputPanel.Items.Add(Me.GHSettings)
        Me.MainInputPanel.Items.Add(Me.LabelValue1)
        Me.MainInputPanel.Items.Add(Me.C1Value)
        Me.MainInputPanel.Items.Add(Me.InputSeparator1)
        Me.MainInputPanel.Items.Add(Me.LabelMinFont)
        Me.MainInputPanel.Items.Add(Me.txtMinimumFont)
        Me.MainInputPanel.Items.Add(Me.btnSelectMinimumFont)
        Me.MainInputPanel.Items.Add(Me.LabelMinBackColor)
        Me.MainInputPanel.Items.Add(Me.txtMinimumBackColor)
        Me.MainInputPanel.Items.Add(Me.btnSelectMinimumBackColor)
        Me.MainInputPanel.Items.Add(Me.LabelMinForeColor)
        Me.MainInputPanel.Items.Add(Me.txtMinimumForeColor)
        Me.MainInputPanel.Items.Add(Me.btnSelectMinimumForeColor)
        Me.MainInputPanel.Items.Add(Me.LabelMinBorderColor)
        Me.MainInputPanel.Items.Add(Me.txtMinimumBorderColor)
        Me.MainInputPanel.Items.Add(Me.btnSelectMinimumBorderColor)
        Me.MainInputPanel.Items.Add(Me.InputSeparator2)
        Me.MainInputPanel.Items.Add(Me.LabelMinPreview)
        Me.MainInputPanel.Items.Add(Me.txtPreviewMinimum)
        Me.MainInputPanel.Items.Add(Me.GHSettings2)
        Me.MainInputPanel.Items.Add(Me.LabelValue2)
        Me.MainInputPanel.Items.Add(Me.C1Value2)
        Me.MainInputPanel.Items.Add(Me.InputSeparator3)
        Me.MainInputPanel.Items.Add(Me.LabelMaxFont)
        Me.MainInputPanel.Items.Add(Me.txtMaximumFont)
        Me.MainInputPanel.Items.Add(Me.btnSelectMaximumFont)
        Me.MainInputPanel.Items.Add(Me.LabelMaxBackColor)
        Me.MainInputPanel.Items.Add(Me.txtMaximumBackColor)
        Me.MainInputPanel.Items.Add(Me.btnSelectMaximumBackColor)
        Me.MainInputPanel.Items.Add(Me.LabelMaxForeColor)
        Me.MainInputPanel.Items.Add(Me.txtMaximumForeColor)
        Me.MainInputPanel.Items.Add(Me.btnSelectMaximumForeColor)
        Me.MainInputPanel.Items.Add(Me.LabelMaxBorderColor)
        Me.MainInputPanel.Items.Add(Me.txtMaximumBorderColor)
        Me.MainInputPanel.Items.Add(Me.btnSelectMaximumBorderColor)
        Me.MainInputPanel.Items.Add(Me.InputSeparator4)
        Me.MainInputPanel.Items.Add(Me.LabelMaxPreview)
        Me.MainInputPanel.Items.Add(Me.txtPreviewMaximum)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(492, 431)
        Me.MainInputPanel.TabIndex = 11
        '
        'GHGeneral
        '
        Me.GHGeneral.Name = "GHGeneral"
        Me.GHGeneral.Text = "General"
        '
        'LabelName
        '
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Text = "Name"
        '
        'txtExceptionName
        '
        Me.txtExceptionName.Name = "txtExceptionName"
        Me.txtExceptionName.Width = 400
        '
        'GHOperator
        '
        Me.GHOperator.Name = "GHOperator"
        Me.GHOperator.Text = "Operator"
        '
        'RBLess
        '
        Me.RBLess.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBLess.Name = "RBLess"
        Me.RBLess.Text = "<"
        '
        'RBGreater
        '
        Me.RBGreater.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBGreater.Checked = True
        Me.RBGreater.Name = "RBGreater"
        Me.RBGreater.Text = ">"
        '
        'RBLessEqual
        '
        Me.RBLessEqual.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBLessEqual.Name = "RBLessEqual"
        Me.RBLessEqual.Text = "<="
        '
        'RBGreaterEqual
        '
        Me.RBGreaterEqual.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBGreaterEqual.Name = "RBGreaterEqual"
        Me.RBGreaterEqual.Text = ">="
        '
        'RBEqual
        '
        Me.RBEqual.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBEqual.Name = "RBEqual"
        Me.RBEqual.Text = "="
        '
        'RBNotEqual
        '
        Me.RBNotEqual.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBNotEqual.Name = "RBNotEqual"
        Me.RBNotEqual.Text = "<>"
        '
        'RBBetween
        '
        Me.RBBetween.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBBetween.Name = "RBBetween"
        Me.RBBetween.Text = "Between"
        '
        'RBOutside
        '
        Me.RBOutside.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBOutside.Name = "RBOutside"
        Me.RBOutside.Text = "Outside"
        '
        'RBTop
        '
        Me.RBTop.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBTop.Name = "RBTop"
        Me.RBTop.Text = "Top"
        '
        'RBTopPercent
        '
        Me.RBTopPercent.Name = "RBTopPercent"
        Me.RBTopPercent.Text = "Top %"
        '
        'RBBottom
        '
        Me.RBBottom.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBBottom.Name = "RBBottom"
        Me.RBBottom.Text = "Bottom"
        '
        'RBBottomPercent
        '
        Me.RBBottomPercent.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBBottomPercent.Name = "RBBottomPercent"
        Me.RBBottomPercent.Text = "Bottom %"
        '
        'RBAboveAverage
        '
        Me.RBAboveAverage.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBAboveAverage.Name = "RBAboveAverage"
        Me.RBAboveAverage.Text = "Above Average"
        '
        'RBBelowAverage
        '
        Me.RBBelowAverage.Name = "RBBelowAverage"
        Me.RBBelowAverage.Text = "Below Average"
        '
        'InputSeparator5
        '
        Me.InputSeparator5.Name = "InputSeparator5"
        Me.InputSeparator5.Width = 450
        '
        'chkExcludeEmptyCells
        '
        Me.chkExcludeEmptyCells.Name = "chkExcludeEmptyCells"
        Me.chkExcludeEmptyCells.Text = "Exclude empty cells"
        '
        'GHSettings
        '
        Me.GHSettings.Collapsed = True
        Me.GHSettings.Name = "GHSettings"
        Me.GHSettings.Text = "Setting"
        '
        'LabelValue1
        '
        Me.LabelValue1.Name = "LabelValue1"
        Me.LabelValue1.Text = "Value"
        Me.LabelValue1.Width = 60
        '
        'C1Value
        '
        Me.C1Value.Name = "C1Value"
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Width = 450
        '
        'LabelMinFont
        '
        Me.LabelMinFont.Name = "LabelMinFont"
        Me.LabelMinFont.Text = "Font"
        Me.LabelMinFont.Width = 60
        '
        'txtMinimumFont
        '
        Me.txtMinimumFont.BackColor = System.Drawing.Color.White
        Me.txtMinimumFont.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMinimumFont.Height = 21
        Me.txtMinimumFont.Width = 100
        Me.txtMinimumFont.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMinimumFont.ForeColor = System.Drawing.Color.Black
        Me.txtMinimumFont.Name = "txtMinimumFont"
        '
        'btnSelectMinimumFont
        '
        Me.btnSelectMinimumFont.Break = C1.Win.C1InputPanel.BreakType.None
        Me.btnSelectMinimumFont.Name = "btnSelectMinimumFont"
        Me.btnSelectMinimumFont.Text = "..."
        '
        'LabelMinBackColor
        '
        Me.LabelMinBackColor.Name = "LabelMinBackColor"
        Me.LabelMinBackColor.Text = "Back Color"
        Me.LabelMinBackColor.Width = 60
        '
        'txtMinimumBackColor
        '
        Me.txtMinimumBackColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtMinimumBackColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMinimumBackColor.Height = 21
        Me.txtMinimumBackColor.Width = 100
        Me.txtMinimumBackColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMinimumBackColor.ForeColor = System.Drawing.Color.Black
        Me.txtMinimumBackColor.Name = "txtMinimumBackColor"
        '
        'btnSelectMinimumBackColor
        '
        Me.btnSelectMinimumBackColor.Name = "btnSelectMinimumBackColor"
        Me.btnSelectMinimumBackColor.Text = "..."
        '
        'LabelMinForeColor
        '
        Me.LabelMinForeColor.Name = "LabelMinForeColor"
        Me.LabelMinForeColor.Text = "Fore Color"
        Me.LabelMinForeColor.Width = 60
        '
        'txtMinimumForeColor
        '
        Me.txtMinimumForeColor.BackColor = System.Drawing.Color.White
        Me.txtMinimumForeColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMinimumForeColor.Height = 21
        Me.txtMinimumForeColor.Width = 100
        Me.txtMinimumForeColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMinimumForeColor.ForeColor = System.Drawing.Color.Black
        Me.txtMinimumForeColor.Name = "txtMinimumForeColor"
        '
        'btnSelectMinimumForeColor
        '
        Me.btnSelectMinimumForeColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.btnSelectMinimumForeColor.Name = "btnSelectMinimumForeColor"
        Me.btnSelectMinimumForeColor.Text = "..."
        '
        'LabelMinBorderColor
        '
        Me.LabelMinBorderColor.Name = "LabelMinBorderColor"
        Me.LabelMinBorderColor.Text = "Border Color"
        Me.LabelMinBorderColor.Width = 60
        '
        'txtMinimumBorderColor
        '
        Me.txtMinimumBorderColor.BackColor = System.Drawing.Color.White
        Me.txtMinimumBorderColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMinimumBorderColor.Height = 21
        Me.txtMinimumBorderColor.Width = 100
        Me.txtMinimumBorderColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMinimumBorderColor.ForeColor = System.Drawing.Color.Black
        Me.txtMinimumBorderColor.Name = "txtMinimumBorderColor"
        '
        'btnSelectMinimumBorderColor
        '
        Me.btnSelectMinimumBorderColor.Name = "btnSelectMinimumBorderColor"
        Me.btnSelectMinimumBorderColor.Text = "..."
        '
        'InputSeparator2
        '
        Me.InputSeparator2.Name = "InputSeparator2"
        Me.InputSeparator2.Width = 450
        '
        'LabelMinPreview
        '
        Me.LabelMinPreview.Name = "LabelMinPreview"
        Me.LabelMinPreview.Text = "Preview"
        Me.LabelMinPreview.Width = 60
        '
        'txtPreviewMinimum
        '
        Me.txtPreviewMinimum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtPreviewMinimum.Height = 21
        Me.txtPreviewMinimum.Width = 100
        Me.txtPreviewMinimum.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPreviewMinimum.ForeColor = System.Drawing.Color.Black
        Me.txtPreviewMinimum.Name = "txtPreviewMinimum"
        '
        'GHSettings2
        '
        Me.GHSettings2.Collapsed = True
        Me.GHSettings2.Name = "GHSettings2"
        Me.GHSettings2.Text = "Setting 2"
        '
        'LabelValue2
        '
        Me.LabelValue2.Name = "LabelValue2"
        Me.LabelValue2.Text = "Value"
        Me.LabelValue2.Width = 60
        '
        'C1Value2
        '
        Me.C1Value2.Name = "C1Value2"
        '
        'InputSeparator3
        '
        Me.InputSeparator3.Name = "InputSeparator3"
        Me.InputSeparator3.Width = 450
        '
        'LabelMaxFont
        '
        Me.LabelMaxFont.Name = "LabelMaxFont"
        Me.LabelMaxFont.Text = "Font"
        Me.LabelMaxFont.Width = 60
        '
        'txtMaximumFont
        '
        Me.txtMaximumFont.BackColor = System.Drawing.Color.White
        Me.txtMaximumFont.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMaximumFont.Height = 21
        Me.txtMaximumFont.Width = 100
        Me.txtMaximumFont.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMaximumFont.ForeColor = System.Drawing.Color.Black
        Me.txtMaximumFont.Name = "txtMaximumFont"
        '
        'btnSelectMaximumFont
        '
        Me.btnSelectMaximumFont.Break = C1.Win.C1InputPanel.BreakType.None
        Me.btnSelectMaximumFont.Name = "btnSelectMaximumFont"
        Me.btnSelectMaximumFont.Text = "..."
        '
        'LabelMaxBackColor
        '
        Me.LabelMaxBackColor.Name = "LabelMaxBackColor"
        Me.LabelMaxBackColor.Text = "Back Color"
        Me.LabelMaxBackColor.Width = 60
        '
        'txtMaximumBackColor
        '
        Me.txtMaximumBackColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtMaximumBackColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMaximumBackColor.Height = 21
        Me.txtMaximumBackColor.Width = 100
        Me.txtMaximumBackColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMaximumBackColor.ForeColor = System.Drawing.Color.Black
        Me.txtMaximumBackColor.Name = "txtMaximumBackColor"
        '
        'btnSelectMaximumBackColor
        '
        Me.btnSelectMaximumBackColor.Name = "btnSelectMaximumBackColor"
        Me.btnSelectMaximumBackColor.Text = "..."
        '
        'LabelMaxForeColor
        '
        Me.LabelMaxForeColor.Name = "LabelMaxForeColor"
        Me.LabelMaxForeColor.Text = "Fore Color"
        Me.LabelMaxForeColor.Width = 60
        '
        'txtMaximumForeColor
        '
        Me.txtMaximumForeColor.BackColor = System.Drawing.Color.White
        Me.txtMaximumForeColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMaximumForeColor.Height = 21
        Me.txtMaximumForeColor.Width = 100
        Me.txtMaximumForeColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMaximumForeColor.ForeColor = System.Drawing.Color.Black
        Me.txtMaximumForeColor.Name = "txtMaximumForeColor"
        '
        'btnSelectMaximumForeColor
        '
        Me.btnSelectMaximumForeColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.btnSelectMaximumForeColor.Name = "btnSelectMaximumForeColor"
        Me.btnSelectMaximumForeColor.Text = "..."
        '
        'LabelMaxBorderColor
        '
        Me.LabelMaxBorderColor.Name = "LabelMaxBorderColor"
        Me.LabelMaxBorderColor.Text = "Border Color"
        Me.LabelMaxBorderColor.Width = 60
        '
        'txtMaximumBorderColor
        '
        Me.txtMaximumBorderColor.BackColor = System.Drawing.Color.White
        Me.txtMaximumBorderColor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMaximumBorderColor.Height = 21
        Me.txtMaximumBorderColor.Width = 100
        Me.txtMaximumBorderColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMaximumBorderColor.ForeColor = System.Drawing.Color.Black
        Me.txtMaximumBorderColor.Name = "txtMaximumBorderColor"
        '
        'btnSelectMaximumBorderColor
        '
        Me.btnSelectMaximumBorderColor.Name = "btnSelectMaximumBorderColor"
        Me.btnSelectMaximumBorderColor.Text = "..."
        '
        'InputSeparator4
        '
        Me.InputSeparator4.Name = "InputSeparator4"
        Me.InputSeparator4.Width = 450
        '
        'LabelMaxPreview
        '
        Me.LabelMaxPreview.Name = "LabelMaxPreview"
        Me.LabelMaxPreview.Text = "Preview"
        Me.LabelMaxPreview.Width = 60
        '
        'txtPreviewMaximum
        '
        Me.txtPreviewMaximum.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtPreviewMaximum.Height = 21
        Me.txtPreviewMaximum.Width = 100
        Me.txtPreviewMaximum.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPreviewMaximum.ForeColor = System.Drawing.Color.Black
        Me.txtPreviewMaximum.Name = "txtPreviewMaximum"
        '
        'DialogExceptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 454)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainInputPanel)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogExceptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Hightlight (X)"
        Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GHGeneral As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents LabelName As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtExceptionName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents GHOperator As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents RBLess As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBGreater As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBLessEqual As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBGreaterEqual As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBEqual As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBNotEqual As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBBetween As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBOutside As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBTop As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBTopPercent As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBBottom As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBBottomPercent As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBAboveAverage As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBBelowAverage As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents InputSeparator5 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents chkExcludeEmptyCells As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents GHSettings As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents LabelValue1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents C1Value As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents LabelMinFont As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMinimumFont As ExceptionTextBox
    Friend WithEvents btnSelectMinimumFont As C1.Win.C1InputPanel.InputButton
    Friend WithEvents LabelMinBackColor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMinimumBackColor As ExceptionTextBox
    Friend WithEvents btnSelectMinimumBackColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents LabelMinForeColor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMinimumForeColor As ExceptionTextBox
    Friend WithEvents btnSelectMinimumForeColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents LabelMinBorderColor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMinimumBorderColor As ExceptionTextBox
    Friend WithEvents btnSelectMinimumBorderColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents LabelMinPreview As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtPreviewMinimum As ExceptionTextBox
    Friend WithEvents GHSettings2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents LabelValue2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents C1Value2 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputSeparator3 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents LabelMaxFont As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMaximumFont As ExceptionTextBox
    Friend WithEvents btnSelectMaximumFont As C1.Win.C1InputPanel.InputButton
    Friend WithEvents LabelMaxBackColor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMaximumBackColor As ExceptionTextBox
    Friend WithEvents btnSelectMaximumBackColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents LabelMaxForeColor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMaximumForeColor As ExceptionTextBox
    Friend WithEvents btnSelectMaximumForeColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents LabelMaxBorderColor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMaximumBorderColor As ExceptionTextBox
    Friend WithEvents btnSelectMaximumBorderColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputSeparator4 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents LabelMaxPreview As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtPreviewMaximum As ExceptionTextBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
End Class
End Namespace
