Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormScanDataSourceObjects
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
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RLFoundObjects = New C1.Win.C1Ribbon.RibbonLabel()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel()
        Me.GroupSelected = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblServer = New C1.Win.C1InputPanel.InputLabel()
        Me.TextBoxFindServer = New HostTextBox()
        Me.lblDatabase = New C1.Win.C1InputPanel.InputLabel()
        Me.TextBoxFindDatabase = New HostTextBox()
        Me.lblCube = New C1.Win.C1InputPanel.InputLabel()
        Me.TextBoxFindCube = New HostTextBox()
        Me.ButtonFindConnection = New C1.Win.C1InputPanel.InputButton()
        Me.GroupScan = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.HsTreeView = New HostTreeView()
        Me.ButtonScan = New C1.Win.C1InputPanel.InputButton()
        Me.HostTreeView1 = New HostTreeView()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.StatusBar.LeftPaneItems.Add(Me.RLFoundObjects)
        Me.StatusBar.Location = New System.Drawing.Point(0, 402)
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
        Me.MainInputPanel.Items.Add(Me.GroupSelected)
        Me.MainInputPanel.Items.Add(Me.lblServer)
        Me.MainInputPanel.Items.Add(Me.TextBoxFindServer)
        Me.MainInputPanel.Items.Add(Me.lblDatabase)
        Me.MainInputPanel.Items.Add(Me.TextBoxFindDatabase)
        Me.MainInputPanel.Items.Add(Me.lblCube)
        Me.MainInputPanel.Items.Add(Me.TextBoxFindCube)
        Me.MainInputPanel.Items.Add(Me.ButtonFindConnection)
        Me.MainInputPanel.Items.Add(Me.GroupScan)
        Me.MainInputPanel.Items.Add(Me.HsTreeView)
        Me.MainInputPanel.Items.Add(Me.ButtonScan)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(492, 402)
        Me.MainInputPanel.TabIndex = 1
        '
        'GroupSelected
        '
        Me.GroupSelected.Name = "GroupSelected"
        Me.GroupSelected.Text = "Selected data source"
        '
        'lblServer
        '
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Text = "Server"
        Me.lblServer.Width = 50
        '
        'TextBoxFindServer
        '
        Me.TextBoxFindServer.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxFindServer.ElementHeight = 21
        Me.TextBoxFindServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBoxFindServer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxFindServer.Name = "TextBoxFindServer"
        Me.TextBoxFindServer.Width = 340
        '
        'lblDatabase
        '
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Text = "Database"
        Me.lblDatabase.Width = 50
        '
        'TextBoxFindDatabase
        '
        Me.TextBoxFindDatabase.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxFindDatabase.ElementHeight = 21
        Me.TextBoxFindDatabase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBoxFindDatabase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxFindDatabase.Name = "TextBoxFindDatabase"
        Me.TextBoxFindDatabase.Width = 340
        '
        'lblCube
        '
        Me.lblCube.Name = "lblCube"
        Me.lblCube.Text = "Cube"
        Me.lblCube.Width = 50
        '
        'TextBoxFindCube
        '
        Me.TextBoxFindCube.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxFindCube.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TextBoxFindCube.ElementHeight = 21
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
        'GroupScan
        '
        Me.GroupScan.Name = "GroupScan"
        Me.GroupScan.Text = "Scan the objects that depend on above datasource"
        '
        'HsTreeView
        '
        Me.HsTreeView.BackColor = System.Drawing.SystemColors.Window
        Me.HsTreeView.Break = C1.Win.C1InputPanel.BreakType.None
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
        Me.HostTreeView1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.HostTreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HostTreeView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HostTreeView1.Height = 275
        Me.HostTreeView1.Name = "HostTreeView1"
        Me.HostTreeView1.Width = 395
        '
        'FormScanDataSourceObjects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 425)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainInputPanel)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormScanDataSourceObjects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scan datasource dependent objects"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RLFoundObjects As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GroupSelected As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblServer As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxFindServer As HostTextBox
    Friend WithEvents lblDatabase As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxFindDatabase As HostTextBox
    Friend WithEvents lblCube As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxFindCube As HostTextBox
    Friend WithEvents ButtonFindConnection As C1.Win.C1InputPanel.InputButton
    Friend WithEvents GroupScan As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents HsTreeView As HostTreeView
    Friend WithEvents ButtonScan As C1.Win.C1InputPanel.InputButton
    Friend WithEvents HostTreeView1 As HostTreeView

End Class
