Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFormat
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.cboFormatTypes = New C1.Win.C1InputPanel.InputComboBox
        Me.IOGeneral = New C1.Win.C1InputPanel.InputOption
        Me.IONumber = New C1.Win.C1InputPanel.InputOption
        Me.IOCurrency = New C1.Win.C1InputPanel.InputOption
        Me.IODate = New C1.Win.C1InputPanel.InputOption
        Me.IOTime = New C1.Win.C1InputPanel.InputOption
        Me.IOPercentage = New C1.Win.C1InputPanel.InputOption
        Me.IOScientific = New C1.Win.C1InputPanel.InputOption
        Me.IOCustom = New C1.Win.C1InputPanel.InputOption
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel
        Me.NUDDecimals = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
        Me.Chk1000Separator = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel
        Me.cboSymbol = New C1.Win.C1InputPanel.InputComboBox
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.txtTypes = New C1.Win.C1InputPanel.InputTextBox
        Me.InputGroupHeader4 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblSample = New C1.Win.C1InputPanel.InputLabel
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 268)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(331, 23)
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
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader1)
        Me.MainInputPanel.Items.Add(Me.cboFormatTypes)
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader2)
        Me.MainInputPanel.Items.Add(Me.InputLabel1)
        Me.MainInputPanel.Items.Add(Me.NUDDecimals)
        Me.MainInputPanel.Items.Add(Me.InputSeparator1)
        Me.MainInputPanel.Items.Add(Me.Chk1000Separator)
        Me.MainInputPanel.Items.Add(Me.InputSeparator2)
        Me.MainInputPanel.Items.Add(Me.InputLabel2)
        Me.MainInputPanel.Items.Add(Me.cboSymbol)
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader3)
        Me.MainInputPanel.Items.Add(Me.txtTypes)
        Me.MainInputPanel.Items.Add(Me.InputGroupHeader4)
        Me.MainInputPanel.Items.Add(Me.lblSample)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(331, 268)
        Me.MainInputPanel.TabIndex = 2
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Category"
        '
        'cboFormatTypes
        '
        Me.cboFormatTypes.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboFormatTypes.Items.Add(Me.IOGeneral)
        Me.cboFormatTypes.Items.Add(Me.IONumber)
        Me.cboFormatTypes.Items.Add(Me.IOCurrency)
        Me.cboFormatTypes.Items.Add(Me.IODate)
        Me.cboFormatTypes.Items.Add(Me.IOTime)
        Me.cboFormatTypes.Items.Add(Me.IOPercentage)
        Me.cboFormatTypes.Items.Add(Me.IOScientific)
        Me.cboFormatTypes.Items.Add(Me.IOCustom)
        Me.cboFormatTypes.Name = "cboFormatTypes"
        Me.cboFormatTypes.Width = 300
        '
        'IOGeneral
        '
        Me.IOGeneral.Name = "IOGeneral"
        Me.IOGeneral.Text = "General"
        '
        'IONumber
        '
        Me.IONumber.Name = "IONumber"
        Me.IONumber.Text = "Number"
        '
        'IOCurrency
        '
        Me.IOCurrency.Name = "IOCurrency"
        Me.IOCurrency.Text = "Currency"
        '
        'IODate
        '
        Me.IODate.Name = "IODate"
        Me.IODate.Text = "Date"
        '
        'IOTime
        '
        Me.IOTime.Name = "IOTime"
        Me.IOTime.Text = "Time"
        '
        'IOPercentage
        '
        Me.IOPercentage.Name = "IOPercentage"
        Me.IOPercentage.Text = "Percentage"
        '
        'IOScientific
        '
        Me.IOScientific.Name = "IOScientific"
        Me.IOScientific.Text = "Scientific"
        '
        'IOCustom
        '
        Me.IOCustom.Name = "IOCustom"
        Me.IOCustom.Text = "Custom"
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Settings"
        '
        'InputLabel1
        '
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "Decimal places"
        '
        'NUDDecimals
        '
        Me.NUDDecimals.DecimalPlaces = 0
        Me.NUDDecimals.Name = "NUDDecimals"
        Me.NUDDecimals.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        '
        'Chk1000Separator
        '
        Me.Chk1000Separator.Name = "Chk1000Separator"
        Me.Chk1000Separator.Text = "Use 1000 Separator(,)"
        '
        'InputSeparator2
        '
        Me.InputSeparator2.Name = "InputSeparator2"
        '
        'InputLabel2
        '
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "Symbol"
        '
        'cboSymbol
        '
        Me.cboSymbol.Name = "cboSymbol"
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "Custom Type"
        '
        'txtTypes
        '
        Me.txtTypes.Name = "txtTypes"
        Me.txtTypes.Width = 300
        '
        'InputGroupHeader4
        '
        Me.InputGroupHeader4.Name = "InputGroupHeader4"
        Me.InputGroupHeader4.Text = "Sample"
        '
        'lblSample
        '
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Text = "1234567890"
        Me.lblSample.Width = 300
        '
        'FormFormat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(331, 291)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainInputPanel)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormFormat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Format (X)"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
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
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents cboFormatTypes As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents IOGeneral As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IONumber As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOCurrency As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IODate As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOTime As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOPercentage As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOScientific As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOCustom As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDDecimals As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents Chk1000Separator As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboSymbol As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents txtTypes As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputGroupHeader4 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblSample As C1.Win.C1InputPanel.InputLabel
End Class
End Namespace
