<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSaveToReportServer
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
        Me.HeaderDisplayName = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.txtItemName = New C1.Win.C1InputPanel.InputTextBox()
        Me.HeaderUrl = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.txtItemServer = New C1.Win.C1InputPanel.InputTextBox()
        Me.HeaderNote = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.InputLabel3 = New C1.Win.C1InputPanel.InputLabel()
        Me.InputLabel4 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtItemFolder = New C1.Win.C1InputPanel.InputTextBox()
        Me.ButtonSelect = New C1.Win.C1InputPanel.InputButton()
        Me.ChkOverwrite = New C1.Win.C1InputPanel.InputCheckBox()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 198)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(482, 23)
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
        Me.C1InputPanel1.Items.Add(Me.HeaderDisplayName)
        Me.C1InputPanel1.Items.Add(Me.txtItemName)
        Me.C1InputPanel1.Items.Add(Me.HeaderUrl)
        Me.C1InputPanel1.Items.Add(Me.InputLabel3)
        Me.C1InputPanel1.Items.Add(Me.txtItemServer)
        Me.C1InputPanel1.Items.Add(Me.InputLabel4)
        Me.C1InputPanel1.Items.Add(Me.txtItemFolder)
        Me.C1InputPanel1.Items.Add(Me.ButtonSelect)
        Me.C1InputPanel1.Items.Add(Me.HeaderNote)
        Me.C1InputPanel1.Items.Add(Me.ChkOverwrite)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(482, 198)
        Me.C1InputPanel1.TabIndex = 84
        '
        'HeaderDisplayName
        '
        Me.HeaderDisplayName.Name = "HeaderDisplayName"
        Me.HeaderDisplayName.Text = "Display Name"
        '
        'txtItemName
        '
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Width = 400
        '
        'HeaderUrl
        '
        Me.HeaderUrl.Name = "HeaderUrl"
        Me.HeaderUrl.Text = "Location"
        '
        'txtItemServer
        '
        Me.txtItemServer.Name = "txtItemServer"
        Me.txtItemServer.Width = 350
        '
        'HeaderNote
        '
        Me.HeaderNote.Name = "HeaderNote"
        Me.HeaderNote.Text = "Note"
        '
        'InputLabel3
        '
        Me.InputLabel3.ElementWidth = 50
        Me.InputLabel3.Name = "InputLabel3"
        Me.InputLabel3.Text = "Server"
        '
        'InputLabel4
        '
        Me.InputLabel4.ElementWidth = 50
        Me.InputLabel4.Name = "InputLabel4"
        Me.InputLabel4.Text = "Folder"
        '
        'txtItemFolder
        '
        Me.txtItemFolder.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtItemFolder.Name = "txtItemFolder"
        Me.txtItemFolder.Width = 350
        '
        'ButtonSelect
        '
        Me.ButtonSelect.ElementHeight = 40
        Me.ButtonSelect.Name = "ButtonSelect"
        Me.ButtonSelect.Text = "Select..."
        '
        'ChkOverwrite
        '
        Me.ChkOverwrite.Name = "ChkOverwrite"
        Me.ChkOverwrite.Text = "Overwrite if item by this name already exists."
        '
        'DialogSaveToReportServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 221)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogSaveToReportServer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Save To Report Server"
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
    Friend WithEvents HeaderDisplayName As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents txtItemName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents HeaderUrl As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents txtItemServer As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents HeaderNote As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputLabel4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtItemFolder As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonSelect As C1.Win.C1InputPanel.InputButton
    Friend WithEvents ChkOverwrite As C1.Win.C1InputPanel.InputCheckBox
End Class
