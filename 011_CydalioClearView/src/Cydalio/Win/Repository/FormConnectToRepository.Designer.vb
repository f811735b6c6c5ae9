Imports Cydalio.ClearView
Namespace Global.Cydalio.Win.Repository
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConnectToRepository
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
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.textBoxServer = New C1.Win.C1InputPanel.InputTextBox()
        Me.ButtonSelectDatabase = New C1.Win.C1InputPanel.InputButton()
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.CboDatabases = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.RBIntegratedLogon = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBStandardLogon = New C1.Win.C1InputPanel.InputRadioButton()
        Me.LabelUsername = New C1.Win.C1InputPanel.InputLabel()
        Me.textBoxUserName = New C1.Win.C1InputPanel.InputTextBox()
        Me.LabelPassword = New C1.Win.C1InputPanel.InputLabel()
        Me.textBoxPassword = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputGroupHeader4 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.txtDSName = New C1.Win.C1InputPanel.InputTextBox()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 281)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(422, 23)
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
        Me.ButtonOK.Text = "Register"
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
        Me.C1InputPanel1.Items.Add(Me.textBoxServer)
        Me.C1InputPanel1.Items.Add(Me.ButtonSelectDatabase)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader2)
        Me.C1InputPanel1.Items.Add(Me.CboDatabases)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader3)
        Me.C1InputPanel1.Items.Add(Me.RBIntegratedLogon)
        Me.C1InputPanel1.Items.Add(Me.RBStandardLogon)
        Me.C1InputPanel1.Items.Add(Me.LabelUsername)
        Me.C1InputPanel1.Items.Add(Me.textBoxUserName)
        Me.C1InputPanel1.Items.Add(Me.LabelPassword)
        Me.C1InputPanel1.Items.Add(Me.textBoxPassword)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader4)
        Me.C1InputPanel1.Items.Add(Me.txtDSName)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(422, 281)
        Me.C1InputPanel1.TabIndex = 3
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Server"
        '
        'textBoxServer
        '
        Me.textBoxServer.Break = C1.Win.C1InputPanel.BreakType.None
        Me.textBoxServer.Name = "textBoxServer"
        Me.textBoxServer.Width = 350
        '
        'ButtonSelectDatabase
        '
        Me.ButtonSelectDatabase.Enabled = False
        Me.ButtonSelectDatabase.Name = "ButtonSelectDatabase"
        Me.ButtonSelectDatabase.Text = "Connect"
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Database"
        '
        'CboDatabases
        '
        Me.CboDatabases.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboDatabases.Name = "CboDatabases"
        Me.CboDatabases.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.CboDatabases.Width = 350
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "Authentication"
        '
        'RBIntegratedLogon
        '
        Me.RBIntegratedLogon.Checked = True
        Me.RBIntegratedLogon.Name = "RBIntegratedLogon"
        Me.RBIntegratedLogon.Text = "Integrated (Windows) mode"
        '
        'RBStandardLogon
        '
        Me.RBStandardLogon.Name = "RBStandardLogon"
        Me.RBStandardLogon.Text = "Standard (SQL) mode"
        '
        'LabelUsername
        '
        Me.LabelUsername.Name = "LabelUsername"
        Me.LabelUsername.Text = "User Name"
        Me.LabelUsername.Width = 60
        '
        'textBoxUserName
        '
        Me.textBoxUserName.Name = "textBoxUserName"
        Me.textBoxUserName.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.textBoxUserName.Width = 300
        '
        'LabelPassword
        '
        Me.LabelPassword.Name = "LabelPassword"
        Me.LabelPassword.Text = "Password"
        Me.LabelPassword.Width = 60
        '
        'textBoxPassword
        '
        Me.textBoxPassword.Name = "textBoxPassword"
        Me.textBoxPassword.PasswordChar = "*"c
        Me.textBoxPassword.Width = 300
        '
        'InputGroupHeader4
        '
        Me.InputGroupHeader4.Name = "InputGroupHeader4"
        Me.InputGroupHeader4.Text = "Display Name"
        '
        'txtDSName
        '
        Me.txtDSName.Name = "txtDSName"
        Me.txtDSName.Width = 400
        '
        'FormConnectToRepository
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(422, 304)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormConnectToRepository"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connect To Repository"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Black
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ButtonSelectDatabase As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents CboDatabases As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents RBIntegratedLogon As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBStandardLogon As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents LabelUsername As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents textBoxUserName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents LabelPassword As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents textBoxPassword As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents textBoxServer As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputGroupHeader4 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents txtDSName As C1.Win.C1InputPanel.InputTextBox
End Class
End Namespace
