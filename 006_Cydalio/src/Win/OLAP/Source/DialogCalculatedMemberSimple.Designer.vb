Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.Win.C1InputPanel
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Namespace Win.OLAP.Source
Partial Class DialogCalculatedMemberSimple
    Inherits C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.TextBoxM1 = New C1.Win.C1InputPanel.InputTextBox
        Me.ButtonSelectM1 = New C1.Win.C1InputPanel.InputButton
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.CboOperator = New C1.Win.C1InputPanel.InputComboBox
        Me.InputOption1 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption2 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption3 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption4 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption5 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption6 = New C1.Win.C1InputPanel.InputOption
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.TextBoxM2 = New C1.Win.C1InputPanel.InputTextBox
        Me.ButtonSelectM2 = New C1.Win.C1InputPanel.InputButton
        Me.HeaderMiscelleaneous = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel
        Me.cboFormatString = New C1.Win.C1InputPanel.InputComboBox
        Me.InputOption7 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption8 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption9 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption10 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption11 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption12 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption13 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption14 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption15 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption16 = New C1.Win.C1InputPanel.InputOption
        Me.ButtonSelectFormat = New C1.Win.C1InputPanel.InputButton
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSolveOrder = New C1.Win.C1InputPanel.InputNumericBox
        Me.HeaderName = New C1.Win.C1InputPanel.InputGroupHeader
        Me.TextBoxName = New C1.Win.C1InputPanel.InputTextBox
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 286)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(392, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Text = "Help"
        '
        'ButtonOK
        '
        Me.ButtonOK.Enabled = False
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
        'C1InputPanel1
        '
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader1)
        Me.C1InputPanel1.Items.Add(Me.TextBoxM1)
        Me.C1InputPanel1.Items.Add(Me.ButtonSelectM1)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader2)
        Me.C1InputPanel1.Items.Add(Me.CboOperator)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader3)
        Me.C1InputPanel1.Items.Add(Me.TextBoxM2)
        Me.C1InputPanel1.Items.Add(Me.ButtonSelectM2)
        Me.C1InputPanel1.Items.Add(Me.HeaderMiscelleaneous)
        Me.C1InputPanel1.Items.Add(Me.InputLabel2)
        Me.C1InputPanel1.Items.Add(Me.cboFormatString)
        Me.C1InputPanel1.Items.Add(Me.ButtonSelectFormat)
        Me.C1InputPanel1.Items.Add(Me.InputLabel1)
        Me.C1InputPanel1.Items.Add(Me.NUDSolveOrder)
        Me.C1InputPanel1.Items.Add(Me.HeaderName)
        Me.C1InputPanel1.Items.Add(Me.TextBoxName)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(392, 286)
        Me.C1InputPanel1.TabIndex = 1
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Member 1"
        '
        'TextBoxM1
        '
        Me.TextBoxM1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TextBoxM1.Name = "TextBoxM1"
        Me.TextBoxM1.ReadOnly = True
        Me.TextBoxM1.Width = 300
        '
        'ButtonSelectM1
        '
        Me.ButtonSelectM1.Name = "ButtonSelectM1"
        Me.ButtonSelectM1.Text = "Select..."
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Relation"
        '
        'CboOperator
        '
        Me.CboOperator.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboOperator.Items.Add(Me.InputOption1)
        Me.CboOperator.Items.Add(Me.InputOption2)
        Me.CboOperator.Items.Add(Me.InputOption3)
        Me.CboOperator.Items.Add(Me.InputOption4)
        Me.CboOperator.Items.Add(Me.InputOption5)
        Me.CboOperator.Items.Add(Me.InputOption6)
        Me.CboOperator.Name = "CboOperator"
        Me.CboOperator.Width = 300
        '
        'InputOption1
        '
        Me.InputOption1.Name = "InputOption1"
        Me.InputOption1.Text = "Sum"
        '
        'InputOption2
        '
        Me.InputOption2.Name = "InputOption2"
        Me.InputOption2.Text = "Difference"
        '
        'InputOption3
        '
        Me.InputOption3.Name = "InputOption3"
        Me.InputOption3.Text = "Difference In Percent"
        '
        'InputOption4
        '
        Me.InputOption4.Name = "InputOption4"
        Me.InputOption4.Text = "Ratio"
        '
        'InputOption5
        '
        Me.InputOption5.Name = "InputOption5"
        Me.InputOption5.Text = "Markup"
        '
        'InputOption6
        '
        Me.InputOption6.Name = "InputOption6"
        Me.InputOption6.Text = "Product"
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "Member 2"
        '
        'TextBoxM2
        '
        Me.TextBoxM2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TextBoxM2.Name = "TextBoxM2"
        Me.TextBoxM2.ReadOnly = True
        Me.TextBoxM2.Width = 300
        '
        'ButtonSelectM2
        '
        Me.ButtonSelectM2.Name = "ButtonSelectM2"
        Me.ButtonSelectM2.Text = "Select..."
        '
        'HeaderMiscelleaneous
        '
        Me.HeaderMiscelleaneous.Collapsible = True
        Me.HeaderMiscelleaneous.Collapsed = True
        Me.HeaderMiscelleaneous.Name = "HeaderMiscelleaneous"
        Me.HeaderMiscelleaneous.Text = "Miscelleaneous"
        Me.HeaderMiscelleaneous.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        '
        'InputLabel2
        '
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "Format"
        Me.InputLabel2.Width = 60
        '
        'cboFormatString
        '
        Me.cboFormatString.Break = C1.Win.C1InputPanel.BreakType.None
        Me.cboFormatString.Items.Add(Me.InputOption7)
        Me.cboFormatString.Items.Add(Me.InputOption8)
        Me.cboFormatString.Items.Add(Me.InputOption9)
        Me.cboFormatString.Items.Add(Me.InputOption10)
        Me.cboFormatString.Items.Add(Me.InputOption11)
        Me.cboFormatString.Items.Add(Me.InputOption12)
        Me.cboFormatString.Items.Add(Me.InputOption13)
        Me.cboFormatString.Items.Add(Me.InputOption14)
        Me.cboFormatString.Items.Add(Me.InputOption15)
        Me.cboFormatString.Items.Add(Me.InputOption16)
        Me.cboFormatString.Name = "cboFormatString"
        Me.cboFormatString.Width = 150
        '
        'InputOption7
        '
        Me.InputOption7.Name = "InputOption7"
        '
        'InputOption8
        '
        Me.InputOption8.Name = "InputOption8"
        Me.InputOption8.Text = "#"
        '
        'InputOption9
        '
        Me.InputOption9.Name = "InputOption9"
        Me.InputOption9.Text = "#,#"
        '
        'InputOption10
        '
        Me.InputOption10.Name = "InputOption10"
        Me.InputOption10.Text = "#,#.0"
        '
        'InputOption11
        '
        Me.InputOption11.Name = "InputOption11"
        Me.InputOption11.Text = "#,#.00"
        '
        'InputOption12
        '
        Me.InputOption12.Name = "InputOption12"
        Me.InputOption12.Text = "Standard"
        '
        'InputOption13
        '
        Me.InputOption13.Name = "InputOption13"
        Me.InputOption13.Text = "Currency"
        '
        'InputOption14
        '
        Me.InputOption14.Name = "InputOption14"
        Me.InputOption14.Text = "Short Date"
        '
        'InputOption15
        '
        Me.InputOption15.Name = "InputOption15"
        Me.InputOption15.Text = "Short Time"
        '
        'InputOption16
        '
        Me.InputOption16.Name = "InputOption16"
        Me.InputOption16.Text = "Percent"
        '
        'ButtonSelectFormat
        '
        Me.ButtonSelectFormat.Name = "ButtonSelectFormat"
        Me.ButtonSelectFormat.Text = "..."
        '
        'InputLabel1
        '
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "Solve order"
        Me.InputLabel1.Width = 60
        '
        'NUDSolveOrder
        '
        Me.NUDSolveOrder.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.NUDSolveOrder.Name = "NUDSolveOrder"
        '
        'HeaderName
        '
        Me.HeaderName.Collapsible = True
        Me.HeaderName.Collapsed = True
        Me.HeaderName.Name = "HeaderName"
        Me.HeaderName.Text = "Name"
        Me.HeaderName.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        '
        'TextBoxName
        '
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Width = 350
        '
        'DialogCalculatedMemberSimple
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 309)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogCalculatedMemberSimple"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Simple"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
End Namespace
