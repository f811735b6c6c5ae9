Imports Cydalio.ClearView
Namespace Global.Cydalio.Win.Repository
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRepositoryUser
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtName = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtUserGroup = New C1.Win.C1InputPanel.InputTextBox()
        Me.ButtonSelectUserGroup = New C1.Win.C1InputPanel.InputButton()
        Me.InputLabel3 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDescription = New C1.Win.C1InputPanel.InputTextBox()
        Me.ChkAD = New C1.Win.C1InputPanel.InputCheckBox()
        Me.GroupActiveDirectory = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblADUser = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSystemName = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblADDomain = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSystemDomain = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblADSystem = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSystemAccount = New C1.Win.C1InputPanel.InputTextBox()
        Me.ButtonScan = New C1.Win.C1InputPanel.InputButton()
        Me.GroupGuest = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblGuestUser = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGuestName = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblGuestPassword = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGuestPassword = New C1.Win.C1InputPanel.InputTextBox()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 355)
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
        Me.C1InputPanel1.Items.Add(Me.InputLabel1)
        Me.C1InputPanel1.Items.Add(Me.txtName)
        Me.C1InputPanel1.Items.Add(Me.InputLabel2)
        Me.C1InputPanel1.Items.Add(Me.txtUserGroup)
        Me.C1InputPanel1.Items.Add(Me.ButtonSelectUserGroup)
        Me.C1InputPanel1.Items.Add(Me.InputLabel3)
        Me.C1InputPanel1.Items.Add(Me.txtDescription)
        Me.C1InputPanel1.Items.Add(Me.ChkAD)
        Me.C1InputPanel1.Items.Add(Me.GroupActiveDirectory)
        Me.C1InputPanel1.Items.Add(Me.lblADUser)
        Me.C1InputPanel1.Items.Add(Me.txtSystemName)
        Me.C1InputPanel1.Items.Add(Me.lblADDomain)
        Me.C1InputPanel1.Items.Add(Me.txtSystemDomain)
        Me.C1InputPanel1.Items.Add(Me.lblADSystem)
        Me.C1InputPanel1.Items.Add(Me.txtSystemAccount)
        Me.C1InputPanel1.Items.Add(Me.ButtonScan)
        Me.C1InputPanel1.Items.Add(Me.GroupGuest)
        Me.C1InputPanel1.Items.Add(Me.lblGuestUser)
        Me.C1InputPanel1.Items.Add(Me.txtGuestName)
        Me.C1InputPanel1.Items.Add(Me.lblGuestPassword)
        Me.C1InputPanel1.Items.Add(Me.txtGuestPassword)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(492, 355)
        Me.C1InputPanel1.TabIndex = 2
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "General"
        '
        'InputLabel1
        '
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "Display"
        Me.InputLabel1.Width = 60
        '
        'txtName
        '
        Me.txtName.Name = "txtName"
        Me.txtName.Width = 350
        '
        'InputLabel2
        '
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "Group"
        Me.InputLabel2.Width = 60
        '
        'txtUserGroup
        '
        Me.txtUserGroup.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtUserGroup.Name = "txtUserGroup"
        Me.txtUserGroup.ReadOnly = True
        Me.txtUserGroup.Width = 350
        '
        'ButtonSelectUserGroup
        '
        Me.ButtonSelectUserGroup.Name = "ButtonSelectUserGroup"
        Me.ButtonSelectUserGroup.Text = "Select..."
        '
        'InputLabel3
        '
        Me.InputLabel3.Name = "InputLabel3"
        Me.InputLabel3.Text = "Description"
        Me.InputLabel3.Width = 60
        '
        'txtDescription
        '
        Me.txtDescription.Height = 57
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.VerticalAlign = C1.Win.C1InputPanel.InputContentAlignment.Spread
        Me.txtDescription.Width = 350
        '
        'ChkAD
        '
        Me.ChkAD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAD.Name = "ChkAD"
        Me.ChkAD.Text = "Is Active directory user."
        '
        'GroupActiveDirectory
        '
        Me.GroupActiveDirectory.Name = "GroupActiveDirectory"
        Me.GroupActiveDirectory.Text = "Active Directory Information"
        '
        'lblADUser
        '
        Me.lblADUser.Name = "lblADUser"
        Me.lblADUser.Text = "User"
        Me.lblADUser.Width = 60
        '
        'txtSystemName
        '
        Me.txtSystemName.Name = "txtSystemName"
        Me.txtSystemName.ReadOnly = True
        Me.txtSystemName.Width = 350
        '
        'lblADDomain
        '
        Me.lblADDomain.Name = "lblADDomain"
        Me.lblADDomain.Text = "Domain"
        Me.lblADDomain.Width = 60
        '
        'txtSystemDomain
        '
        Me.txtSystemDomain.Name = "txtSystemDomain"
        Me.txtSystemDomain.ReadOnly = True
        Me.txtSystemDomain.Width = 350
        '
        'lblADSystem
        '
        Me.lblADSystem.Name = "lblADSystem"
        Me.lblADSystem.Text = "System"
        Me.lblADSystem.Width = 60
        '
        'txtSystemAccount
        '
        Me.txtSystemAccount.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtSystemAccount.Name = "txtSystemAccount"
        Me.txtSystemAccount.ReadOnly = True
        Me.txtSystemAccount.Width = 350
        '
        'ButtonScan
        '
        Me.ButtonScan.Height = 60
        Me.ButtonScan.Name = "ButtonScan"
        Me.ButtonScan.Text = "Select..."
        '
        'GroupGuest
        '
        Me.GroupGuest.Name = "GroupGuest"
        Me.GroupGuest.Text = "Guest/ non active directory user"
        Me.GroupGuest.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        '
        'lblGuestUser
        '
        Me.lblGuestUser.Name = "lblGuestUser"
        Me.lblGuestUser.Text = "User"
        Me.lblGuestUser.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        Me.lblGuestUser.Width = 60
        '
        'txtGuestName
        '
        Me.txtGuestName.Name = "txtGuestName"
        Me.txtGuestName.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        Me.txtGuestName.Width = 350
        '
        'lblGuestPassword
        '
        Me.lblGuestPassword.Name = "lblGuestPassword"
        Me.lblGuestPassword.Text = "Password"
        Me.lblGuestPassword.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        Me.lblGuestPassword.Width = 60
        '
        'txtGuestPassword
        '
        Me.txtGuestPassword.Name = "txtGuestPassword"
        Me.txtGuestPassword.PasswordChar = "*"c
        Me.txtGuestPassword.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        Me.txtGuestPassword.Width = 350
        '
        'FormRepositoryUser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 378)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormRepositoryUser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "User..."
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
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtUserGroup As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonSelectUserGroup As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDescription As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents GroupActiveDirectory As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblADUser As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSystemName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblADDomain As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSystemDomain As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblADSystem As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSystemAccount As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonScan As C1.Win.C1InputPanel.InputButton
    Friend WithEvents ChkAD As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents GroupGuest As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblGuestUser As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtGuestName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblGuestPassword As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtGuestPassword As C1.Win.C1InputPanel.InputTextBox
End Class
End Namespace
