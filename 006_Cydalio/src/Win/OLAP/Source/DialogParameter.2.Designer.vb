Namespace Win.OLAP.Source
Partial Class DialogParameter
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.TabMain = New C1.Win.C1Command.C1DockingTab
        Me.CDTPGeneral = New C1.Win.C1Command.C1DockingTabPage
        Me.GBAvailableValues = New System.Windows.Forms.GroupBox
        Me.RBAvailableValuesQuery = New System.Windows.Forms.RadioButton
        Me.RBAvailableValuesList = New System.Windows.Forms.RadioButton
        Me.RBAvailableValuesNone = New System.Windows.Forms.RadioButton
        Me.GBDefaultValues = New System.Windows.Forms.GroupBox
        Me.RBDefaultValuesQuery = New System.Windows.Forms.RadioButton
        Me.RBDefaultValuesList = New System.Windows.Forms.RadioButton
        Me.RBDefaultValuesNone = New System.Windows.Forms.RadioButton
        Me.txtStartingPosition = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbItemType = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbParameterDatatype = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GBSubstitution = New System.Windows.Forms.GroupBox
        Me.RBSubstitutionAll = New System.Windows.Forms.RadioButton
        Me.RBSubstitutionSingle = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ButtonSelectDefaultValue = New C1.Win.C1Input.C1Button
        Me.txtDefaultValue = New System.Windows.Forms.TextBox
        Me.txtPrompt = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.CDTPAvailable = New C1.Win.C1Command.C1DockingTabPage
        Me.PVSAvailable = New ParameterValueSource
        Me.CDTPDefault = New C1.Win.C1Command.C1DockingTabPage
        Me.PVSDefault = New ParameterValueSource
        Me.CTDPLinked = New C1.Win.C1Command.C1DockingTabPage
        Me.tvDependents = New System.Windows.Forms.TreeView
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.CDTPGeneral.SuspendLayout()
        Me.GBAvailableValues.SuspendLayout()
        Me.GBDefaultValues.SuspendLayout()
        Me.GBSubstitution.SuspendLayout()
        Me.CDTPAvailable.SuspendLayout()
        Me.CDTPDefault.SuspendLayout()
        Me.CTDPLinked.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 396)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(592, 23)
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
        Me.MainMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(592, 24)
        Me.MainMenu.TabIndex = 14
        Me.MainMenu.Text = "MenuStrip1"
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Controls.Add(Me.CDTPGeneral)
        Me.TabMain.Controls.Add(Me.CDTPAvailable)
        Me.TabMain.Controls.Add(Me.CDTPDefault)
        Me.TabMain.Controls.Add(Me.CTDPLinked)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(0, 24)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.Size = New System.Drawing.Size(592, 372)
        Me.TabMain.TabIndex = 19
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        Me.TabMain.VisualStyleBase = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'CDTPGeneral
        '
        Me.CDTPGeneral.Controls.Add(Me.GBAvailableValues)
        Me.CDTPGeneral.Controls.Add(Me.GBDefaultValues)
        Me.CDTPGeneral.Controls.Add(Me.txtStartingPosition)
        Me.CDTPGeneral.Controls.Add(Me.Label6)
        Me.CDTPGeneral.Controls.Add(Me.cmbItemType)
        Me.CDTPGeneral.Controls.Add(Me.Label2)
        Me.CDTPGeneral.Controls.Add(Me.cmbParameterDatatype)
        Me.CDTPGeneral.Controls.Add(Me.Label1)
        Me.CDTPGeneral.Controls.Add(Me.GBSubstitution)
        Me.CDTPGeneral.Controls.Add(Me.Label3)
        Me.CDTPGeneral.Controls.Add(Me.Label5)
        Me.CDTPGeneral.Controls.Add(Me.Label4)
        Me.CDTPGeneral.Controls.Add(Me.ButtonSelectDefaultValue)
        Me.CDTPGeneral.Controls.Add(Me.txtDefaultValue)
        Me.CDTPGeneral.Controls.Add(Me.txtPrompt)
        Me.CDTPGeneral.Controls.Add(Me.txtName)
        Me.CDTPGeneral.Location = New System.Drawing.Point(1, 1)
        Me.CDTPGeneral.Name = "CDTPGeneral"
        Me.CDTPGeneral.Size = New System.Drawing.Size(590, 346)
        Me.CDTPGeneral.TabIndex = 0
        Me.CDTPGeneral.Text = "General"
        '
        'GBAvailableValues
        '
        Me.GBAvailableValues.BackColor = System.Drawing.Color.Transparent
        Me.GBAvailableValues.Controls.Add(Me.RBAvailableValuesQuery)
        Me.GBAvailableValues.Controls.Add(Me.RBAvailableValuesList)
        Me.GBAvailableValues.Controls.Add(Me.RBAvailableValuesNone)
        Me.GBAvailableValues.Location = New System.Drawing.Point(189, 120)
        Me.GBAvailableValues.Name = "GBAvailableValues"
        Me.GBAvailableValues.Size = New System.Drawing.Size(142, 96)
        Me.GBAvailableValues.TabIndex = 41
        Me.GBAvailableValues.TabStop = False
        Me.GBAvailableValues.Text = "Available Values"
        '
        'RBAvailableValuesQuery
        '
        Me.RBAvailableValuesQuery.AutoSize = True
        Me.RBAvailableValuesQuery.Location = New System.Drawing.Point(7, 68)
        Me.RBAvailableValuesQuery.Name = "RBAvailableValuesQuery"
        Me.RBAvailableValuesQuery.Size = New System.Drawing.Size(55, 17)
        Me.RBAvailableValuesQuery.TabIndex = 2
        Me.RBAvailableValuesQuery.TabStop = True
        Me.RBAvailableValuesQuery.Text = "Query"
        Me.RBAvailableValuesQuery.UseVisualStyleBackColor = True
        '
        'RBAvailableValuesList
        '
        Me.RBAvailableValuesList.AutoSize = True
        Me.RBAvailableValuesList.Location = New System.Drawing.Point(7, 44)
        Me.RBAvailableValuesList.Name = "RBAvailableValuesList"
        Me.RBAvailableValuesList.Size = New System.Drawing.Size(41, 17)
        Me.RBAvailableValuesList.TabIndex = 1
        Me.RBAvailableValuesList.TabStop = True
        Me.RBAvailableValuesList.Text = "List"
        Me.RBAvailableValuesList.UseVisualStyleBackColor = True
        '
        'RBAvailableValuesNone
        '
        Me.RBAvailableValuesNone.AutoSize = True
        Me.RBAvailableValuesNone.Checked = True
        Me.RBAvailableValuesNone.Location = New System.Drawing.Point(7, 21)
        Me.RBAvailableValuesNone.Name = "RBAvailableValuesNone"
        Me.RBAvailableValuesNone.Size = New System.Drawing.Size(50, 17)
        Me.RBAvailableValuesNone.TabIndex = 0
        Me.RBAvailableValuesNone.TabStop = True
        Me.RBAvailableValuesNone.Text = "None"
        Me.RBAvailableValuesNone.UseVisualStyleBackColor = True
        '
        'GBDefaultValues
        '
        Me.GBDefaultValues.BackColor = System.Drawing.Color.Transparent
        Me.GBDefaultValues.Controls.Add(Me.RBDefaultValuesQuery)
        Me.GBDefaultValues.Controls.Add(Me.RBDefaultValuesList)
        Me.GBDefaultValues.Controls.Add(Me.RBDefaultValuesNone)
        Me.GBDefaultValues.Location = New System.Drawing.Point(345, 120)
        Me.GBDefaultValues.Name = "GBDefaultValues"
        Me.GBDefaultValues.Size = New System.Drawing.Size(142, 96)
        Me.GBDefaultValues.TabIndex = 40
        Me.GBDefaultValues.TabStop = False
        Me.GBDefaultValues.Text = "Default Values"
        '
        'RBDefaultValuesQuery
        '
        Me.RBDefaultValuesQuery.AutoSize = True
        Me.RBDefaultValuesQuery.Location = New System.Drawing.Point(7, 68)
        Me.RBDefaultValuesQuery.Name = "RBDefaultValuesQuery"
        Me.RBDefaultValuesQuery.Size = New System.Drawing.Size(55, 17)
        Me.RBDefaultValuesQuery.TabIndex = 2
        Me.RBDefaultValuesQuery.TabStop = True
        Me.RBDefaultValuesQuery.Text = "Query"
        Me.RBDefaultValuesQuery.UseVisualStyleBackColor = True
        '
        'RBDefaultValuesList
        '
        Me.RBDefaultValuesList.AutoSize = True
        Me.RBDefaultValuesList.Location = New System.Drawing.Point(7, 44)
        Me.RBDefaultValuesList.Name = "RBDefaultValuesList"
        Me.RBDefaultValuesList.Size = New System.Drawing.Size(41, 17)
        Me.RBDefaultValuesList.TabIndex = 1
        Me.RBDefaultValuesList.TabStop = True
        Me.RBDefaultValuesList.Text = "List"
        Me.RBDefaultValuesList.UseVisualStyleBackColor = True
        '
        'RBDefaultValuesNone
        '
        Me.RBDefaultValuesNone.AutoSize = True
        Me.RBDefaultValuesNone.Checked = True
        Me.RBDefaultValuesNone.Location = New System.Drawing.Point(7, 21)
        Me.RBDefaultValuesNone.Name = "RBDefaultValuesNone"
        Me.RBDefaultValuesNone.Size = New System.Drawing.Size(50, 17)
        Me.RBDefaultValuesNone.TabIndex = 0
        Me.RBDefaultValuesNone.TabStop = True
        Me.RBDefaultValuesNone.Text = "None"
        Me.RBDefaultValuesNone.UseVisualStyleBackColor = True
        '
        'txtStartingPosition
        '
        Me.txtStartingPosition.Location = New System.Drawing.Point(6, 225)
        Me.txtStartingPosition.Name = "txtStartingPosition"
        Me.txtStartingPosition.ReadOnly = True
        Me.txtStartingPosition.Size = New System.Drawing.Size(268, 21)
        Me.txtStartingPosition.TabIndex = 39
        Me.txtStartingPosition.Text = "0"
        Me.txtStartingPosition.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(8, 209)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 13)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "Starting Position"
        '
        'cmbItemType
        '
        Me.cmbItemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbItemType.FormattingEnabled = True
        Me.cmbItemType.Location = New System.Drawing.Point(6, 317)
        Me.cmbItemType.Name = "cmbItemType"
        Me.cmbItemType.Size = New System.Drawing.Size(268, 21)
        Me.cmbItemType.TabIndex = 37
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(9, 301)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Item Type"
        '
        'cmbParameterDatatype
        '
        Me.cmbParameterDatatype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParameterDatatype.FormattingEnabled = True
        Me.cmbParameterDatatype.Location = New System.Drawing.Point(5, 275)
        Me.cmbParameterDatatype.Name = "cmbParameterDatatype"
        Me.cmbParameterDatatype.Size = New System.Drawing.Size(269, 21)
        Me.cmbParameterDatatype.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 259)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Data Type"
        '
        'GBSubstitution
        '
        Me.GBSubstitution.BackColor = System.Drawing.Color.Transparent
        Me.GBSubstitution.Controls.Add(Me.RBSubstitutionAll)
        Me.GBSubstitution.Controls.Add(Me.RBSubstitutionSingle)
        Me.GBSubstitution.Location = New System.Drawing.Point(3, 120)
        Me.GBSubstitution.Name = "GBSubstitution"
        Me.GBSubstitution.Size = New System.Drawing.Size(164, 68)
        Me.GBSubstitution.TabIndex = 33
        Me.GBSubstitution.TabStop = False
        Me.GBSubstitution.Text = "Substitution"
        '
        'RBSubstitutionAll
        '
        Me.RBSubstitutionAll.AutoSize = True
        Me.RBSubstitutionAll.Location = New System.Drawing.Point(7, 44)
        Me.RBSubstitutionAll.Name = "RBSubstitutionAll"
        Me.RBSubstitutionAll.Size = New System.Drawing.Size(86, 17)
        Me.RBSubstitutionAll.TabIndex = 1
        Me.RBSubstitutionAll.TabStop = True
        Me.RBSubstitutionAll.Text = "All Instances"
        Me.RBSubstitutionAll.UseVisualStyleBackColor = True
        '
        'RBSubstitutionSingle
        '
        Me.RBSubstitutionSingle.AutoSize = True
        Me.RBSubstitutionSingle.Checked = True
        Me.RBSubstitutionSingle.Location = New System.Drawing.Point(7, 21)
        Me.RBSubstitutionSingle.Name = "RBSubstitutionSingle"
        Me.RBSubstitutionSingle.Size = New System.Drawing.Size(98, 17)
        Me.RBSubstitutionSingle.TabIndex = 0
        Me.RBSubstitutionSingle.TabStop = True
        Me.RBSubstitutionSingle.Text = "Single Instance"
        Me.RBSubstitutionSingle.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(7, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Name"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(5, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 49)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Selected Text"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(5, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Prompt"
        '
        'ButtonSelectDefaultValue
        '
        Me.ButtonSelectDefaultValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelectDefaultValue.Location = New System.Drawing.Point(539, 60)
        Me.ButtonSelectDefaultValue.Name = "ButtonSelectDefaultValue"
        Me.ButtonSelectDefaultValue.Size = New System.Drawing.Size(46, 50)
        Me.ButtonSelectDefaultValue.TabIndex = 29
        Me.ButtonSelectDefaultValue.Text = "Select"
        Me.ButtonSelectDefaultValue.UseVisualStyleBackColor = True
        '
        'txtDefaultValue
        '
        Me.txtDefaultValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultValue.Location = New System.Drawing.Point(70, 58)
        Me.txtDefaultValue.Multiline = True
        Me.txtDefaultValue.Name = "txtDefaultValue"
        Me.txtDefaultValue.ReadOnly = True
        Me.txtDefaultValue.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDefaultValue.Size = New System.Drawing.Size(463, 56)
        Me.txtDefaultValue.TabIndex = 28
        '
        'txtPrompt
        '
        Me.txtPrompt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrompt.Location = New System.Drawing.Point(69, 31)
        Me.txtPrompt.Name = "txtPrompt"
        Me.txtPrompt.Size = New System.Drawing.Size(516, 21)
        Me.txtPrompt.TabIndex = 24
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(69, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(516, 21)
        Me.txtName.TabIndex = 22
        '
        'CDTPAvailable
        '
        Me.CDTPAvailable.Controls.Add(Me.PVSAvailable)
        Me.CDTPAvailable.Location = New System.Drawing.Point(1, 1)
        Me.CDTPAvailable.Name = "CDTPAvailable"
        Me.CDTPAvailable.Size = New System.Drawing.Size(590, 346)
        Me.CDTPAvailable.TabIndex = 4
        Me.CDTPAvailable.TabVisible = False
        Me.CDTPAvailable.Text = "Available Values"
        '
        'PVSAvailable
        '
        Me.PVSAvailable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PVSAvailable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PVSAvailable.Location = New System.Drawing.Point(0, 0)
        Me.PVSAvailable.Name = "PVSAvailable"
        Me.PVSAvailable.Parameter = Nothing
        Me.PVSAvailable.Size = New System.Drawing.Size(590, 346)
        Me.PVSAvailable.TabIndex = 0
        '
        'CDTPDefault
        '
        Me.CDTPDefault.Controls.Add(Me.PVSDefault)
        Me.CDTPDefault.Location = New System.Drawing.Point(1, 1)
        Me.CDTPDefault.Name = "CDTPDefault"
        Me.CDTPDefault.Size = New System.Drawing.Size(590, 346)
        Me.CDTPDefault.TabIndex = 3
        Me.CDTPDefault.Text = "Default Values"
        '
        'PVSDefault
        '
        Me.PVSDefault.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PVSDefault.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PVSDefault.Location = New System.Drawing.Point(0, 0)
        Me.PVSDefault.Name = "PVSDefault"
        Me.PVSDefault.Parameter = Nothing
        Me.PVSDefault.Size = New System.Drawing.Size(590, 346)
        Me.PVSDefault.TabIndex = 0
        '
        'CTDPLinked
        '
        Me.CTDPLinked.Controls.Add(Me.tvDependents)
        Me.CTDPLinked.Location = New System.Drawing.Point(1, 1)
        Me.CTDPLinked.Name = "CTDPLinked"
        Me.CTDPLinked.Size = New System.Drawing.Size(590, 346)
        Me.CTDPLinked.TabIndex = 5
        Me.CTDPLinked.Text = "Dependents"
        '
        'tvDependents
        '
        Me.tvDependents.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvDependents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvDependents.Location = New System.Drawing.Point(0, 0)
        Me.tvDependents.Name = "tvDependents"
        Me.tvDependents.Size = New System.Drawing.Size(590, 346)
        Me.tvDependents.TabIndex = 0
        '
        'DialogParameter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 419)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogParameter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parameter"
        Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.CDTPGeneral.ResumeLayout(False)
        Me.CDTPGeneral.PerformLayout()
        Me.GBAvailableValues.ResumeLayout(False)
        Me.GBAvailableValues.PerformLayout()
        Me.GBDefaultValues.ResumeLayout(False)
        Me.GBDefaultValues.PerformLayout()
        Me.GBSubstitution.ResumeLayout(False)
        Me.GBSubstitution.PerformLayout()
        Me.CDTPAvailable.ResumeLayout(False)
        Me.CDTPDefault.ResumeLayout(False)
        Me.CTDPLinked.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
End Namespace
