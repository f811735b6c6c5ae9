Partial Class DialogLinkedParameters
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ButtonAdd = New C1.Win.C1Input.C1Button
        Me.ButtonDelete = New C1.Win.C1Input.C1Button
        Me.txtInfo = New System.Windows.Forms.TextBox
        Me.SPAvailable = New Cydalio.Win.Controls.SmartPanel
        Me.SuperHeader1 = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.SPDependent = New Cydalio.Win.Controls.SmartPanel
        Me.SuperHeader2 = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.tvParameters = New System.Windows.Forms.TreeView
        Me.lvDependents = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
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
        Me.StatusBar.Size = New System.Drawing.Size(542, 23)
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
        'MainMenu
        '
        Me.MainMenu.BackColor = System.Drawing.Color.White
        Me.MainMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(542, 24)
        Me.MainMenu.TabIndex = 15
        Me.MainMenu.Text = "MenuStrip1"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButtonDelete)
        Me.Panel1.Controls.Add(Me.ButtonAdd)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(452, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(90, 322)
        Me.Panel1.TabIndex = 25
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Enabled = False
        Me.ButtonDelete.Location = New System.Drawing.Point(9, 44)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDelete.TabIndex = 1
        Me.ButtonDelete.Text = "Delete"
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Enabled = False
        Me.ButtonAdd.Location = New System.Drawing.Point(9, 14)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAdd.TabIndex = 0
        Me.ButtonAdd.Text = "Add"
        Me.ButtonAdd.UseVisualStyleBackColor = True
        '
        'txtInfo
        '
        Me.txtInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtInfo.Location = New System.Drawing.Point(0, 297)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.Size = New System.Drawing.Size(452, 49)
        Me.txtInfo.TabIndex = 31
        Me.txtInfo.TabStop = False
        '
        'SPAvailable
        '
        Me.SPAvailable.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SPAvailable.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Blue
        Me.SPAvailable.ControlBottomOffset = 0
        Me.SPAvailable.ControlLeftOffset = 0
        Me.SPAvailable.ControlRightOffset = 0
        Me.SPAvailable.ControlTopOffset = 0
        Me.SPAvailable.CPHeaders.Add(Me.SuperHeader1)
        Me.SPAvailable.Dock = System.Windows.Forms.DockStyle.Left
        Me.SPAvailable.ShowShadow = False
        Me.SPAvailable.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPAvailable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPAvailable.DrawGradient = False
        Me.SPAvailable.GradientAngle = 0
        Me.SPAvailable.Location = New System.Drawing.Point(0, 24)
        Me.SPAvailable.Name = "SPAvailable"
        Me.SPAvailable.PanelID = "_6F771E5-7310-44C8-89FD-9ED418BAB60"
        Me.SPAvailable.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPAvailable.DrawBorder = True
        Me.SPAvailable.Size = New System.Drawing.Size(200, 273)
        Me.SPAvailable.Style = Nothing
        Me.SPAvailable.TabIndex = 32
        '
        'SuperHeader1
        '
        Me.SuperHeader1.BackColor1 = System.Drawing.Color.White
        Me.SuperHeader1.BorderColor = System.Drawing.Color.White
        Me.SuperHeader1.DrawBounds = New System.Drawing.Rectangle(0, 0, 200, 21)
        Me.SuperHeader1.ToolTip = ""
        Me.SuperHeader1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.SuperHeader1.ForeColor = System.Drawing.Color.Black
        Me.SuperHeader1.GlyphImage = Nothing
        Me.SuperHeader1.GlyphHover = Nothing
        Me.SuperHeader1.Gradient = True
        Me.SuperHeader1.GradientAngle = 0
        Me.SuperHeader1.ShowMenuButton = False
        Me.SuperHeader1.IsCollapsible = False
        Me.SuperHeader1.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.ThickSuperHeader
        Me.SuperHeader1.Image = Nothing
        Me.SuperHeader1.Text = "Available Parameters"
        Me.SuperHeader1.ToolTip = ""
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Location = New System.Drawing.Point(200, 24)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 273)
        Me.Splitter1.TabIndex = 33
        Me.Splitter1.TabStop = False
        '
        'SPDependent
        '
        Me.SPDependent.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SPDependent.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Blue
        Me.SPDependent.ControlBottomOffset = 0
        Me.SPDependent.ControlLeftOffset = 0
        Me.SPDependent.ControlRightOffset = 0
        Me.SPDependent.ControlTopOffset = 0
        Me.SPDependent.CPHeaders.Add(Me.SuperHeader2)
        Me.SPDependent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPDependent.ShowShadow = False
        Me.SPDependent.EdgeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPDependent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPDependent.DrawGradient = False
        Me.SPDependent.GradientAngle = 0
        Me.SPDependent.Location = New System.Drawing.Point(204, 24)
        Me.SPDependent.Name = "SPDependent"
        Me.SPDependent.PanelID = "_295BA7A-401B-40BE-B3D1-4BB5DD144AE"
        Me.SPDependent.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPDependent.DrawBorder = True
        Me.SPDependent.Size = New System.Drawing.Size(248, 273)
        Me.SPDependent.Style = Nothing
        Me.SPDependent.TabIndex = 34
        '
        'SuperHeader2
        '
        Me.SuperHeader2.BackColor1 = System.Drawing.Color.White
        Me.SuperHeader2.BorderColor = System.Drawing.Color.White
        Me.SuperHeader2.DrawBounds = New System.Drawing.Rectangle(0, 0, 248, 21)
        Me.SuperHeader2.ToolTip = ""
        Me.SuperHeader2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.SuperHeader2.ForeColor = System.Drawing.Color.Black
        Me.SuperHeader2.GlyphImage = Nothing
        Me.SuperHeader2.GlyphHover = Nothing
        Me.SuperHeader2.Gradient = True
        Me.SuperHeader2.GradientAngle = 0
        Me.SuperHeader2.ShowMenuButton = False
        Me.SuperHeader2.IsCollapsible = False
        Me.SuperHeader2.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.ThickSuperHeader
        Me.SuperHeader2.Image = Nothing
        Me.SuperHeader2.Text = "Depenedent Parameters"
        Me.SuperHeader2.ToolTip = ""
        '
        'tvParameters
        '
        Me.tvParameters.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvParameters.Location = New System.Drawing.Point(33, 124)
        Me.tvParameters.Name = "tvParameters"
        Me.tvParameters.Size = New System.Drawing.Size(121, 97)
        Me.tvParameters.TabIndex = 35
        '
        'lvDependents
        '
        Me.lvDependents.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvDependents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvDependents.FullRowSelect = True
        Me.lvDependents.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvDependents.Location = New System.Drawing.Point(277, 124)
        Me.lvDependents.Name = "lvDependents"
        Me.lvDependents.Size = New System.Drawing.Size(121, 97)
        Me.lvDependents.TabIndex = 36
        Me.lvDependents.UseCompatibleStateImageBehavior = False
        '
        'DialogLinkedParameters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(542, 369)
        Me.ControlBox = False
        Me.Controls.Add(Me.lvDependents)
        Me.Controls.Add(Me.tvParameters)
        Me.Controls.Add(Me.SPDependent)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.SPAvailable)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogLinkedParameters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Linked Parameters"
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
