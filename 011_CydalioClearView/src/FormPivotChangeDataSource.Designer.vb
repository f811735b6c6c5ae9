<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPivotChangeDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Dim mustDispose As Boolean = disposing AndAlso Not components Is Nothing
        If mustDispose Then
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
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel
        Me.GroupCurrent = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblCurrentServer = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxFindServer = New C1.Win.C1InputPanel.InputTextBox
        Me.lblCurrentDatabase = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxFindDatabase = New C1.Win.C1InputPanel.InputTextBox
        Me.lblCurrentCube = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxFindCube = New C1.Win.C1InputPanel.InputTextBox
        Me.GroupReplace = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblReplaceServer = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxReplaceServer = New C1.Win.C1InputPanel.InputTextBox
        Me.lblReplaceDatabase = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxReplaceDatabase = New C1.Win.C1InputPanel.InputTextBox
        Me.lblReplaceCube = New C1.Win.C1InputPanel.InputLabel
        Me.TextBoxReplaceCube = New C1.Win.C1InputPanel.InputTextBox
        Me.ButtonReplaceConnection = New C1.Win.C1InputPanel.InputButton
        Me.HostTreeView1 = New Cydalio.ClearView.HostTreeView
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.StatusBar.Location = New System.Drawing.Point(0, 212)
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
        'ButtonOK
        '
        Me.ButtonOK.Enabled = False
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Text = "Change"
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
        Me.MainInputPanel.Items.Add(Me.GroupCurrent)
        Me.MainInputPanel.Items.Add(Me.lblCurrentServer)
        Me.MainInputPanel.Items.Add(Me.TextBoxFindServer)
        Me.MainInputPanel.Items.Add(Me.lblCurrentDatabase)
        Me.MainInputPanel.Items.Add(Me.TextBoxFindDatabase)
        Me.MainInputPanel.Items.Add(Me.lblCurrentCube)
        Me.MainInputPanel.Items.Add(Me.TextBoxFindCube)
        Me.MainInputPanel.Items.Add(Me.GroupReplace)
        Me.MainInputPanel.Items.Add(Me.lblReplaceServer)
        Me.MainInputPanel.Items.Add(Me.TextBoxReplaceServer)
        Me.MainInputPanel.Items.Add(Me.lblReplaceDatabase)
        Me.MainInputPanel.Items.Add(Me.TextBoxReplaceDatabase)
        Me.MainInputPanel.Items.Add(Me.lblReplaceCube)
        Me.MainInputPanel.Items.Add(Me.TextBoxReplaceCube)
        Me.MainInputPanel.Items.Add(Me.ButtonReplaceConnection)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(492, 212)
        Me.MainInputPanel.TabIndex = 1
        '
        'GroupCurrent
        '
        Me.GroupCurrent.Name = "GroupCurrent"
        Me.GroupCurrent.Text = "Current Datasource"
        '
        'lblCurrentServer
        '
        Me.lblCurrentServer.Name = "lblCurrentServer"
        Me.lblCurrentServer.Text = "Server"
        Me.lblCurrentServer.Width = 50
        '
        'TextBoxFindServer
        '
        Me.TextBoxFindServer.Name = "TextBoxFindServer"
        Me.TextBoxFindServer.ReadOnly = True
        Me.TextBoxFindServer.Width = 340
        '
        'lblCurrentDatabase
        '
        Me.lblCurrentDatabase.Name = "lblCurrentDatabase"
        Me.lblCurrentDatabase.Text = "Database"
        Me.lblCurrentDatabase.Width = 50
        '
        'TextBoxFindDatabase
        '
        Me.TextBoxFindDatabase.Name = "TextBoxFindDatabase"
        Me.TextBoxFindDatabase.ReadOnly = True
        Me.TextBoxFindDatabase.Width = 340
        '
        'lblCurrentCube
        '
        Me.lblCurrentCube.Name = "lblCurrentCube"
        Me.lblCurrentCube.Text = "Cube"
        Me.lblCurrentCube.Width = 50
        '
        'TextBoxFindCube
        '
        Me.TextBoxFindCube.Name = "TextBoxFindCube"
        Me.TextBoxFindCube.ReadOnly = True
        Me.TextBoxFindCube.Width = 340
        '
        'GroupReplace
        '
        Me.GroupReplace.Name = "GroupReplace"
        Me.GroupReplace.Text = "Replace Datasource"
        '
        'lblReplaceServer
        '
        Me.lblReplaceServer.Name = "lblReplaceServer"
        Me.lblReplaceServer.Text = "Server"
        Me.lblReplaceServer.Width = 50
        '
        'TextBoxReplaceServer
        '
        Me.TextBoxReplaceServer.Name = "TextBoxReplaceServer"
        Me.TextBoxReplaceServer.ReadOnly = True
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
        Me.TextBoxReplaceDatabase.Name = "TextBoxReplaceDatabase"
        Me.TextBoxReplaceDatabase.ReadOnly = True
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
        Me.TextBoxReplaceCube.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.TextBoxReplaceCube.Name = "TextBoxReplaceCube"
        Me.TextBoxReplaceCube.ReadOnly = True
        Me.TextBoxReplaceCube.Width = 340
        '
        'ButtonReplaceConnection
        '
        Me.ButtonReplaceConnection.Height = 60
        Me.ButtonReplaceConnection.Name = "ButtonReplaceConnection"
        Me.ButtonReplaceConnection.Text = "Replace"
        Me.ButtonReplaceConnection.Width = 60
        '
        'HostTreeView1
        '
        Me.HostTreeView1.BackColor = System.Drawing.SystemColors.Window
        Me.HostTreeView1.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.HostTreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HostTreeView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HostTreeView1.Height = 275
        Me.HostTreeView1.Name = "HostTreeView1"
        Me.HostTreeView1.Width = 395
        '
        'FormPivotChangeDataSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 235)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainInputPanel)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormPivotChangeDataSource"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change datasource"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GroupCurrent As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblCurrentServer As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblCurrentDatabase As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblCurrentCube As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents HostTreeView1 As Cydalio.ClearView.HostTreeView
    Friend WithEvents GroupReplace As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblReplaceServer As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblReplaceDatabase As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblReplaceCube As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents ButtonReplaceConnection As C1.Win.C1InputPanel.InputButton
    Friend WithEvents TextBoxFindServer As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents TextBoxFindDatabase As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents TextBoxFindCube As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents TextBoxReplaceServer As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents TextBoxReplaceDatabase As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents TextBoxReplaceCube As C1.Win.C1InputPanel.InputTextBox
End Class
