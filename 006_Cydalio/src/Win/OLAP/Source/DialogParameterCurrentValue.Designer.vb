Namespace Win.OLAP.Source
Partial Class DialogParameterCurrentValue
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.TPAvailableItems = New C1.Win.C1Command.C1DockingTabPage()
        Me.ListViewControl = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.TPAvailableMembers = New C1.Win.C1Command.C1DockingTabPage()
        Me.tvAvailableMembers = New System.Windows.Forms.TreeView()
        Me.TPMiscelleaneous = New C1.Win.C1Command.C1DockingTabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtCurrentValue = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDefaultValue = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.TPAvailableItems.SuspendLayout()
        Me.TPAvailableMembers.SuspendLayout()
        Me.TPMiscelleaneous.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 346)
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
        Me.ButtonOK.Text = "Select"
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
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Controls.Add(Me.TPAvailableItems)
        Me.TabMain.Controls.Add(Me.TPAvailableMembers)
        Me.TabMain.Controls.Add(Me.TPMiscelleaneous)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.Size = New System.Drawing.Size(492, 346)
        Me.TabMain.TabIndex = 1
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = CType(6, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = CType(5, C1.Win.C1Command.VisualStyle)
        '
        'TPAvailableItems
        '
        Me.TPAvailableItems.Controls.Add(Me.ListViewControl)
        Me.TPAvailableItems.Location = New System.Drawing.Point(1, 1)
        Me.TPAvailableItems.Name = "TPAvailableItems"
        Me.TPAvailableItems.Size = New System.Drawing.Size(490, 320)
        Me.TPAvailableItems.TabIndex = 0
        Me.TPAvailableItems.Text = "Available Items"
        '
        'ListViewControl
        '
        Me.ListViewControl.AllowDrop = True
        Me.ListViewControl.BackColor = System.Drawing.Color.White
        Me.ListViewControl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListViewControl.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewControl.FullRowSelect = True
        Me.ListViewControl.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewControl.Location = New System.Drawing.Point(0, 0)
        Me.ListViewControl.MultiSelect = False
        Me.ListViewControl.Name = "ListViewControl"
        Me.ListViewControl.Size = New System.Drawing.Size(490, 320)
        Me.ListViewControl.TabIndex = 13
        Me.ListViewControl.UseCompatibleStateImageBehavior = False
        Me.ListViewControl.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 345
        '
        'TPAvailableMembers
        '
        Me.TPAvailableMembers.Controls.Add(Me.tvAvailableMembers)
        Me.TPAvailableMembers.Location = New System.Drawing.Point(1, 1)
        Me.TPAvailableMembers.Name = "TPAvailableMembers"
        Me.TPAvailableMembers.Size = New System.Drawing.Size(490, 320)
        Me.TPAvailableMembers.TabIndex = 1
        Me.TPAvailableMembers.Text = "Available Members"
        '
        'tvAvailableMembers
        '
        Me.tvAvailableMembers.BackColor = System.Drawing.Color.White
        Me.tvAvailableMembers.CheckBoxes = True
        Me.tvAvailableMembers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvAvailableMembers.Location = New System.Drawing.Point(0, 0)
        Me.tvAvailableMembers.Name = "tvAvailableMembers"
        Me.tvAvailableMembers.Size = New System.Drawing.Size(490, 320)
        Me.tvAvailableMembers.TabIndex = 16
        '
        'TPMiscelleaneous
        '
        Me.TPMiscelleaneous.Controls.Add(Me.GroupBox1)
        Me.TPMiscelleaneous.Location = New System.Drawing.Point(1, 1)
        Me.TPMiscelleaneous.Name = "TPMiscelleaneous"
        Me.TPMiscelleaneous.Size = New System.Drawing.Size(490, 320)
        Me.TPMiscelleaneous.TabIndex = 2
        Me.TPMiscelleaneous.Text = "Miscelleaneous"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtCurrentValue)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtDefaultValue)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(472, 220)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "String Expression"
        '
        'txtCurrentValue
        '
        Me.txtCurrentValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCurrentValue.Location = New System.Drawing.Point(9, 131)
        Me.txtCurrentValue.Multiline = True
        Me.txtCurrentValue.Name = "txtCurrentValue"
        Me.txtCurrentValue.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCurrentValue.Size = New System.Drawing.Size(457, 77)
        Me.txtCurrentValue.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Current Value"
        '
        'txtDefaultValue
        '
        Me.txtDefaultValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultValue.Location = New System.Drawing.Point(9, 40)
        Me.txtDefaultValue.Multiline = True
        Me.txtDefaultValue.Name = "txtDefaultValue"
        Me.txtDefaultValue.ReadOnly = True
        Me.txtDefaultValue.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDefaultValue.Size = New System.Drawing.Size(457, 61)
        Me.txtDefaultValue.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Default Value"
        '
        'DialogParameterCurrentValue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(492, 369)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DialogParameterCurrentValue"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select current value"
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.TPAvailableItems.ResumeLayout(False)
        Me.TPAvailableMembers.ResumeLayout(False)
        Me.TPMiscelleaneous.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
End Namespace
