Imports Cydalio.Solutions
Imports PowerPanels.Repositories

Imports Cydalio.Common
Imports Cydalio.Common.Constants

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSave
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogSave))
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonNewFolder = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.RMOptions = New C1.Win.C1Ribbon.RibbonMenu
        Me.RBCurrentSolution = New C1.Win.C1Ribbon.RibbonButton
        Me.RBAllSolution = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel
        Me.GroupName = New C1.Win.C1InputPanel.InputGroupHeader
        Me.txtName = New C1.Win.C1InputPanel.InputTextBox
        Me.GroupLocation = New C1.Win.C1InputPanel.InputGroupHeader
        Me.txtLocation = New C1.Win.C1InputPanel.InputTextBox
        Me.HostTreeView1 = New HostTreeView
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonNewFolder)
        Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator3)
        Me.StatusBar.LeftPaneItems.Add(Me.RMOptions)
        Me.StatusBar.Location = New System.Drawing.Point(0, 348)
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
        'ButtonNewFolder
        '
        Me.ButtonNewFolder.Enabled = False
        Me.ButtonNewFolder.Name = "ButtonNewFolder"
        Me.ButtonNewFolder.SmallImage = CType(resources.GetObject("ButtonNewFolder.SmallImage"), System.Drawing.Image)
        Me.ButtonNewFolder.Text = "New Folder..."
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        '
        'RMOptions
        '
        Me.RMOptions.Items.Add(Me.RBCurrentSolution)
        Me.RMOptions.Items.Add(Me.RBAllSolution)
        Me.RMOptions.Name = "RMOptions"
        Me.RMOptions.Text = "Options"
        '
        'RBCurrentSolution
        '
        Me.RBCurrentSolution.Name = "RBCurrentSolution"
        Me.RBCurrentSolution.Text = "Show current solution"
        '
        'RBAllSolution
        '
        Me.RBAllSolution.Name = "RBAllSolution"
        Me.RBAllSolution.Text = "Show all solution(s)"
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
        Me.MainInputPanel.Items.Add(Me.GroupName)
        Me.MainInputPanel.Items.Add(Me.txtName)
        Me.MainInputPanel.Items.Add(Me.GroupLocation)
        Me.MainInputPanel.Items.Add(Me.txtLocation)
        Me.MainInputPanel.Items.Add(Me.HostTreeView1)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(492, 348)
        Me.MainInputPanel.TabIndex = 2
        '
        'GroupName
        '
        Me.GroupName.Name = "GroupName"
        Me.GroupName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Name = "txtName"
        Me.txtName.Width = 475
        '
        'GroupLocation
        '
        Me.GroupLocation.Name = "GroupLocation"
        Me.GroupLocation.Text = "Location"
        '
        'txtLocation
        '
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.ReadOnly = True
        Me.txtLocation.Text = "(not selected)"
        Me.txtLocation.Width = 475
        '
        'HostTreeView1
        '
        Me.HostTreeView1.BackColor = System.Drawing.SystemColors.Window
        Me.HostTreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HostTreeView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HostTreeView1.Height = 238
        Me.HostTreeView1.Name = "HostTreeView1"
        Me.HostTreeView1.Width = 475
        '
        'DialogSave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 371)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainInputPanel)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogSave"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Save..."
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonNewFolder As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GroupName As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents txtName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents GroupLocation As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents HostTreeView1 As HostTreeView
    Friend WithEvents txtLocation As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RMOptions As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBCurrentSolution As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBAllSolution As C1.Win.C1Ribbon.RibbonButton
End Class
