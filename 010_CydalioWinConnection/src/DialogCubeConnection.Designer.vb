Partial Class DialogCubeConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel()
        Me.GHDatasourceType = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.RBServer = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBCubeFile = New C1.Win.C1InputPanel.InputRadioButton()
        Me.RBHttp = New C1.Win.C1InputPanel.InputRadioButton()
        Me.GHServer = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.CboServers = New C1.Win.C1InputPanel.InputComboBox()
        Me.ButtonConnect = New C1.Win.C1InputPanel.InputButton()
        Me.GHDatabase = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.cboDatabases = New C1.Win.C1InputPanel.InputComboBox()
        Me.txtDatabaseName = New C1.Win.C1InputPanel.InputTextBox()
        Me.GHCube = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.cboCubes = New C1.Win.C1InputPanel.InputComboBox()
        Me.txtCubeName = New C1.Win.C1InputPanel.InputTextBox()
        Me.GHAuthentication = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.ChkIntegratedSecurity = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblUserName = New C1.Win.C1InputPanel.InputLabel()
        Me.TextBoxUsername = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPassword = New C1.Win.C1InputPanel.InputLabel()
        Me.TextBoxPassword = New C1.Win.C1InputPanel.InputTextBox()
        Me.GHName = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.txtDSName = New C1.Win.C1InputPanel.InputTextBox()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ImageList16
        '
        Me.ImageList16.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList16.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        '
        'MainInputPanel
        '
        Me.MainInputPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainInputPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainInputPanel.Items.Add(Me.GHDatasourceType)
        Me.MainInputPanel.Items.Add(Me.RBServer)
        Me.MainInputPanel.Items.Add(Me.RBCubeFile)
        Me.MainInputPanel.Items.Add(Me.RBHttp)
        Me.MainInputPanel.Items.Add(Me.GHServer)
        Me.MainInputPanel.Items.Add(Me.CboServers)
        Me.MainInputPanel.Items.Add(Me.ButtonConnect)
        Me.MainInputPanel.Items.Add(Me.GHDatabase)
        Me.MainInputPanel.Items.Add(Me.cboDatabases)
        Me.MainInputPanel.Items.Add(Me.txtDatabaseName)
        Me.MainInputPanel.Items.Add(Me.GHCube)
        Me.MainInputPanel.Items.Add(Me.cboCubes)
        Me.MainInputPanel.Items.Add(Me.txtCubeName)
        Me.MainInputPanel.Items.Add(Me.GHAuthentication)
        Me.MainInputPanel.Items.Add(Me.ChkIntegratedSecurity)
        Me.MainInputPanel.Items.Add(Me.lblUserName)
        Me.MainInputPanel.Items.Add(Me.TextBoxUsername)
        Me.MainInputPanel.Items.Add(Me.lblPassword)
        Me.MainInputPanel.Items.Add(Me.TextBoxPassword)
        Me.MainInputPanel.Items.Add(Me.GHName)
        Me.MainInputPanel.Items.Add(Me.txtDSName)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(492, 355)
        Me.MainInputPanel.TabIndex = 2
        '
        'GHDatasourceType
        '
        Me.GHDatasourceType.Name = "GHDatasourceType"
        Me.GHDatasourceType.Text = "Datasource type"
        '
        'RBServer
        '
        Me.RBServer.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBServer.Name = "RBServer"
        Me.RBServer.Text = "Analysis server"
        '
        'RBCubeFile
        '
        Me.RBCubeFile.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBCubeFile.Name = "RBCubeFile"
        Me.RBCubeFile.Text = "Local cube"
        '
        'RBHttp
        '
        Me.RBHttp.Name = "RBHttp"
        Me.RBHttp.Text = "HTTP connection"
        '
        'GHServer
        '
        Me.GHServer.Name = "GHServer"
        Me.GHServer.Text = "Server"
        '
        'CboServers
        '
        Me.CboServers.Break = C1.Win.C1InputPanel.BreakType.None
        Me.CboServers.Name = "CboServers"
        Me.CboServers.Width = 400
        '
        'ButtonConnect
        '
        Me.ButtonConnect.Name = "ButtonConnect"
        Me.ButtonConnect.Text = "Connect"
        '
        'GHDatabase
        '
        Me.GHDatabase.Name = "GHDatabase"
        Me.GHDatabase.Text = "Database"
        '
        'cboDatabases
        '
        Me.cboDatabases.Break = C1.Win.C1InputPanel.BreakType.None
        Me.cboDatabases.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboDatabases.Name = "cboDatabases"
        Me.cboDatabases.Width = 400
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        Me.txtDatabaseName.Width = 50
        '
        'GHCube
        '
        Me.GHCube.Name = "GHCube"
        Me.GHCube.Text = "Cube"
        '
        'cboCubes
        '
        Me.cboCubes.Break = C1.Win.C1InputPanel.BreakType.None
        Me.cboCubes.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboCubes.Name = "cboCubes"
        Me.cboCubes.Width = 400
        '
        'txtCubeName
        '
        Me.txtCubeName.Name = "txtCubeName"
        Me.txtCubeName.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        Me.txtCubeName.Width = 50
        '
        'GHAuthentication
        '
        Me.GHAuthentication.Name = "GHAuthentication"
        Me.GHAuthentication.Text = "Authentication"
        '
        'ChkIntegratedSecurity
        '
        Me.ChkIntegratedSecurity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkIntegratedSecurity.Name = "ChkIntegratedSecurity"
        Me.ChkIntegratedSecurity.Text = "Use integrated security"
        '
        'lblUserName
        '
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Text = "Username"
        Me.lblUserName.Width = 50
        '
        'TextBoxUsername
        '
        Me.TextBoxUsername.Name = "TextBoxUsername"
        Me.TextBoxUsername.ReadOnly = True
        Me.TextBoxUsername.Width = 400
        '
        'lblPassword
        '
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Text = "Password"
        Me.lblPassword.Width = 50
        '
        'TextBoxPassword
        '
        Me.TextBoxPassword.Name = "TextBoxPassword"
        Me.TextBoxPassword.ReadOnly = True
        Me.TextBoxPassword.Width = 400
        '
        'GHName
        '
        Me.GHName.Name = "GHName"
        Me.GHName.Text = "Datasource name"
        '
        'txtDSName
        '
        Me.txtDSName.Name = "txtDSName"
        Me.txtDSName.Width = 450
        '
        'DialogCubeConnection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 378)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainInputPanel)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogCubeConnection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Source"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
