Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports Cydalio.Common

Partial Class FormChangeDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'and is used to edit the project using the designer.  
    'It can be modified using the designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.RLFoundObjects = New C1.Win.C1Ribbon.RibbonLabel
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel
        Me.GroupFind = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblFindServer = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxFindServer = New HostTextBox
        Me.lblFindDatabase = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxFindDatabase = New HostTextBox
        Me.lblFindCube = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxFindCube = New HostTextBox
        Me.ButtonFindConnection = New C1.Win.C1InputPanel.InputButton
        Me.GroupReplace = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblReplaceServer = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxReplaceServer = New HostTextBox
        Me.lblReplaceDatabase = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxReplaceDatabase = New HostTextBox
        Me.lblReplaceCube = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxReplaceCube = New HostTextBox
        Me.ButtonReplaceConnection = New C1.Win.C1InputPanel.InputButton
        Me.GroupScan = New C1.Win.C1InputPanel.InputGroupHeader
        Me.HsTreeView = New HostTreeView
        Me.ButtonScan = New C1.Win.C1InputPanel.InputButton
        Me.HostTreeView1 = New HostTreeView
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.StatusBar.LeftPaneItems.Add(Me.RLFoundObjects)
        Me.StatusBar.Location = New System.Drawing.Point(0, 496)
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
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'RLFoundObjects
        '
        Me.RLFoundObjects.Name = "RLFoundObjects"
        Me.RLFoundObjects.Text = "0 objects found"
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
        'MainInputPanel
        '
        Me.MainInputPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainInputPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainInputPanel.Items.Add(Me.GroupFind)
        Me.MainInputPanel.Items.Add(Me.lblFindServer)
        Me.MainInputPanel.Items.Add(Me.TextBoxFindServer)
        Me.MainInputPanel.Items.Add(Me.lblFindDatabase)
        Me.MainInputPanel.Items.Add(Me.TextBoxFindDatabase)
        Me.MainInputPanel.Items.Add(Me.lblFindCube)
        Me.MainInputPanel.Items.Add(Me.TextBoxFindCube)
        Me.MainInputPanel.Items.Add(Me.ButtonFindConnection)
        Me.MainInputPanel.Items.Add(Me.GroupReplace)
        Me.MainInputPanel.Items.Add(Me.lblReplaceServer)
        Me.MainInputPanel.Items.Add(Me.TextBoxReplaceServer)
        Me.MainInputPanel.Items.Add(Me.lblReplaceDatabase)
        Me.MainInputPanel.Items.Add(Me.TextBoxReplaceDatabase)
        Me.MainInputPanel.Items.Add(Me.lblReplaceCube)
        Me.MainInputPanel.Items.Add(Me.TextBoxReplaceCube)
        Me.MainInputPanel.Items.Add(Me.ButtonReplaceConnection)
        Me.MainInputPanel.Items.Add(Me.GroupScan)
        Me.MainInputPanel.Items.Add(Me.HsTreeView)
        Me.MainInputPanel.Items.Add(Me.ButtonScan)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(492, 496)
        Me.MainInputPanel.TabIndex = 1
        '
        'GroupFind
        '
        Me.GroupFind.Name = "GroupFind"
        Me.GroupFind.Text = "Find Data source"
        '
        'lblFindServer
        '
        Me.lblFindServer.Name = "lblFindServer"
        Me.lblFindServer.Text = "Server"
        Me.lblFindServer.Width = 50
        '
        'TextBoxFindServer
        '
        Me.TextBoxFindServer.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxFindServer.Height = 21
        Me.TextBoxFindServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBoxFindServer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxFindServer.Name = "TextBoxFindServer"
        Me.TextBoxFindServer.Width = 340
        '
        'lblFindDatabase
        '
        Me.lblFindDatabase.Name = "lblFindDatabase"
        Me.lblFindDatabase.Text = "Database"
        Me.lblFindDatabase.Width = 50
        '
        'TextBoxFindDatabase
        '
        Me.TextBoxFindDatabase.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxFindDatabase.Height = 21
        Me.TextBoxFindDatabase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBoxFindDatabase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxFindDatabase.Name = "TextBoxFindDatabase"
        Me.TextBoxFindDatabase.Width = 340
        '
        'lblFindCube
        '
        Me.lblFindCube.Name = "lblFindCube"
        Me.lblFindCube.Text = "Cube"
        Me.lblFindCube.Width = 50
        '
        'TextBoxFindCube
        '
        Me.TextBoxFindCube.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxFindCube.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.TextBoxFindCube.Height = 21
        Me.TextBoxFindCube.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBoxFindCube.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxFindCube.Name = "TextBoxFindCube"
        Me.TextBoxFindCube.Width = 340
        '
        'ButtonFindConnection
        '
        Me.ButtonFindConnection.Height = 60
        Me.ButtonFindConnection.Name = "ButtonFindConnection"
        Me.ButtonFindConnection.Text = "Find"
        Me.ButtonFindConnection.Width = 60
        '
        'GroupReplace
        '
        Me.GroupReplace.Name = "GroupReplace"
        Me.GroupReplace.Text = "Replace Data source"
        '
        'lblReplaceServer
        '
        Me.lblReplaceServer.Name = "lblReplaceServer"
        Me.lblReplaceServer.Text = "Server"
        Me.lblReplaceServer.Width = 50
        '
        'TextBoxReplaceServer
        '
        Me.TextBoxReplaceServer.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxReplaceServer.Height = 21
        Me.TextBoxReplaceServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBoxReplaceServer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxReplaceServer.Name = "TextBoxReplaceServer"
        Me.TextBoxReplaceServer.Width = 340
        '
        'lblReplaceDatabase
        '
        Me.lblReplaceDatabase.Name = "lblReplaceDatabase"
        Me.lblReplaceDatabase.Text = "Database"
        Me.lblReplaceDatabase.Width = 50
        '
        'TextBoxReplaceDatabase
        '
        Me.TextBoxReplaceDatabase.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxReplaceDatabase.Height = 21
        Me.TextBoxReplaceDatabase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBoxReplaceDatabase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxReplaceDatabase.Name = "TextBoxReplaceDatabase"
        Me.TextBoxReplaceDatabase.Width = 340
        '
        'lblReplaceCube
        '
        Me.lblReplaceCube.Name = "lblReplaceCube"
        Me.lblReplaceCube.Text = "Cube"
        Me.lblReplaceCube.Width = 50
        '
        'TextBoxReplaceCube
        '
        Me.TextBoxReplaceCube.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxReplaceCube.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.TextBoxReplaceCube.Height = 21
        Me.TextBoxReplaceCube.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBoxReplaceCube.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxReplaceCube.Name = "TextBoxReplaceCube"
        Me.TextBoxReplaceCube.Width = 340
        '
        'ButtonReplaceConnection
        '
        Me.ButtonReplaceConnection.Height = 60
        Me.ButtonReplaceConnection.Name = "ButtonReplaceConnection"
        Me.ButtonReplaceConnection.Text = "Replace"
        Me.ButtonReplaceConnection.Width = 60
        '
        'GroupScan
        '
        Me.GroupScan.Name = "GroupScan"
        Me.GroupScan.Text = "Scan the objects in the selected solution that use the above connection"
        '
        'HsTreeView
        '
        Me.HsTreeView.BackColor = System.Drawing.SystemColors.Window
        Me.HsTreeView.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.HsTreeView.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HsTreeView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HsTreeView.Height = 275
        Me.HsTreeView.Name = "HsTreeView"
        Me.HsTreeView.Width = 395
        '
        'ButtonScan
        '
        Me.ButtonScan.Height = 60
        Me.ButtonScan.Name = "ButtonScan"
        Me.ButtonScan.Text = "Scan"
        Me.ButtonScan.Width = 60
        '
        'HostTreeView1
        '
        Me.HostTreeView1.BackColor = System.Drawing.SystemColors.Window
        Me.HostTreeView1.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.HostTreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HostTreeView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HostTreeView1.Height = 275
        Me.HostTreeView1.Name = "HostTreeView1"
        Me.HostTreeView1.Width = 395
        '
        'FormChangeDataSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 519)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainInputPanel)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormChangeDataSource"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scan datasource dependent objects"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
