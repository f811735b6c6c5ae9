Namespace Win.OLAP.Source
Partial Class ParameterValueSource
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParameterValueSource))
        Me.TabMain = New C1.Win.C1Command.C1DockingTab
        Me.CDTPList = New C1.Win.C1Command.C1DockingTabPage
        Me.C1FlexSubstitutionList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ButtonDeleteListItem = New C1.Win.C1Input.C1Button
        Me.ButtonAddListItem = New C1.Win.C1Input.C1Button
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.CDTPQuery = New C1.Win.C1Command.C1DockingTabPage
        Me.ButtonRefreshFields = New C1.Win.C1Input.C1Button
        Me.CboLabelFields = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.CboValueFields = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor
        Me.Label11 = New System.Windows.Forms.Label
        Me.CboDataSources = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RBQuerySQL = New System.Windows.Forms.RadioButton
        Me.RBQueryMDX = New System.Windows.Forms.RadioButton
        Me.ButtonNewDataSource = New C1.Win.C1Input.C1Button
        Me.txtCubeName = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtDatabaseName = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.CDTPList.SuspendLayout()
        CType(Me.C1FlexSubstitutionList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CDTPQuery.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Controls.Add(Me.CDTPList)
        Me.TabMain.Controls.Add(Me.CDTPQuery)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.Size = New System.Drawing.Size(592, 373)
        Me.TabMain.TabIndex = 1
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        Me.TabMain.VisualStyleBase = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'CDTPList
        '
        Me.CDTPList.Controls.Add(Me.C1FlexSubstitutionList)
        Me.CDTPList.Controls.Add(Me.Panel1)
        Me.CDTPList.Controls.Add(Me.C1FlexGrid1)
        Me.CDTPList.Location = New System.Drawing.Point(1, 1)
        Me.CDTPList.Name = "CDTPList"
        Me.CDTPList.Size = New System.Drawing.Size(590, 347)
        Me.CDTPList.TabIndex = 0
        Me.CDTPList.Text = "List"
        '
        'C1FlexSubstitutionList
        '
        Me.C1FlexSubstitutionList.AllowEditing = False
        Me.C1FlexSubstitutionList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.C1FlexSubstitutionList.ColumnInfo = "0,0,0,0,0,100,Columns:"
        Me.C1FlexSubstitutionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexSubstitutionList.ExtendLastCol = True
        Me.C1FlexSubstitutionList.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexSubstitutionList.Name = "C1FlexSubstitutionList"
        Me.C1FlexSubstitutionList.Rows.Count = 0
        Me.C1FlexSubstitutionList.Rows.DefaultSize = 20
        Me.C1FlexSubstitutionList.Rows.Fixed = 0
        Me.C1FlexSubstitutionList.Size = New System.Drawing.Size(500, 347)
        Me.C1FlexSubstitutionList.StyleInfo = resources.GetString("C1FlexSubstitutionList.StyleInfo")
        Me.C1FlexSubstitutionList.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButtonDeleteListItem)
        Me.Panel1.Controls.Add(Me.ButtonAddListItem)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(500, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(90, 347)
        Me.Panel1.TabIndex = 3
        '
        'ButtonDeleteListItem
        '
        Me.ButtonDeleteListItem.Location = New System.Drawing.Point(9, 44)
        Me.ButtonDeleteListItem.Name = "ButtonDeleteListItem"
        Me.ButtonDeleteListItem.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDeleteListItem.TabIndex = 1
        Me.ButtonDeleteListItem.Text = "Delete"
        Me.ButtonDeleteListItem.UseVisualStyleBackColor = True
        '
        'ButtonAddListItem
        '
        Me.ButtonAddListItem.Location = New System.Drawing.Point(9, 14)
        Me.ButtonAddListItem.Name = "ButtonAddListItem"
        Me.ButtonAddListItem.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAddListItem.TabIndex = 0
        Me.ButtonAddListItem.Text = "Add"
        Me.ButtonAddListItem.UseVisualStyleBackColor = True
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.AllowEditing = False
        Me.C1FlexGrid1.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.C1FlexGrid1.ColumnInfo = "0,0,0,0,0,100,Columns:"
        Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGrid1.ExtendLastCol = True
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Rows.Count = 0
        Me.C1FlexGrid1.Rows.DefaultSize = 20
        Me.C1FlexGrid1.Rows.Fixed = 0
        Me.C1FlexGrid1.Size = New System.Drawing.Size(590, 347)
        Me.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo")
        Me.C1FlexGrid1.TabIndex = 2
        '
        'CDTPQuery
        '
        Me.CDTPQuery.Controls.Add(Me.ButtonRefreshFields)
        Me.CDTPQuery.Controls.Add(Me.CboLabelFields)
        Me.CDTPQuery.Controls.Add(Me.Label13)
        Me.CDTPQuery.Controls.Add(Me.CboValueFields)
        Me.CDTPQuery.Controls.Add(Me.Label12)
        Me.CDTPQuery.Controls.Add(Me.MdxEditor)
        Me.CDTPQuery.Controls.Add(Me.Label11)
        Me.CDTPQuery.Controls.Add(Me.CboDataSources)
        Me.CDTPQuery.Controls.Add(Me.Label10)
        Me.CDTPQuery.Controls.Add(Me.Panel2)
        Me.CDTPQuery.Location = New System.Drawing.Point(1, 1)
        Me.CDTPQuery.Name = "CDTPQuery"
        Me.CDTPQuery.Size = New System.Drawing.Size(590, 347)
        Me.CDTPQuery.TabIndex = 1
        Me.CDTPQuery.Text = "Query"
        '
        'ButtonRefreshFields
        '
        Me.ButtonRefreshFields.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRefreshFields.Location = New System.Drawing.Point(311, 286)
        Me.ButtonRefreshFields.Name = "ButtonRefreshFields"
        Me.ButtonRefreshFields.Size = New System.Drawing.Size(75, 63)
        Me.ButtonRefreshFields.TabIndex = 61
        Me.ButtonRefreshFields.Text = "Refresh Fields"
        Me.ButtonRefreshFields.UseVisualStyleBackColor = True
        '
        'CboLabelFields
        '
        Me.CboLabelFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboLabelFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboLabelFields.FormattingEnabled = True
        Me.CboLabelFields.Location = New System.Drawing.Point(2, 328)
        Me.CboLabelFields.Name = "CboLabelFields"
        Me.CboLabelFields.Size = New System.Drawing.Size(302, 21)
        Me.CboLabelFields.TabIndex = 60
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(5, 312)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(57, 13)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "Label Field"
        '
        'CboValueFields
        '
        Me.CboValueFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboValueFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboValueFields.FormattingEnabled = True
        Me.CboValueFields.Location = New System.Drawing.Point(2, 286)
        Me.CboValueFields.Name = "CboValueFields"
        Me.CboValueFields.Size = New System.Drawing.Size(302, 21)
        Me.CboValueFields.TabIndex = 58
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(5, 270)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 13)
        Me.Label12.TabIndex = 57
        Me.Label12.Text = "Value Field"
        '
        'MdxEditor
        '
        Me.MdxEditor.AcceptsReturn = True
        Me.MdxEditor.AcceptsTab = True
        Me.MdxEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MdxEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MdxEditor.Location = New System.Drawing.Point(4, 64)
        Me.MdxEditor.MdxCommand = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.ParseOnChange = True
        Me.MdxEditor.IsReadOnly = False
        Me.MdxEditor.ShowLineNumbers = False
        Me.MdxEditor.ShowMatchingBracket = True
        Me.MdxEditor.ShowSelectionMargin = True
        Me.MdxEditor.ShowToolTips = True
        Me.MdxEditor.Size = New System.Drawing.Size(379, 199)
        Me.MdxEditor.TabIndex = 56
        Me.MdxEditor.UndoLimit = -1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(5, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 13)
        Me.Label11.TabIndex = 55
        Me.Label11.Text = "MDX Command"
        '
        'CboDataSources
        '
        Me.CboDataSources.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboDataSources.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboDataSources.FormattingEnabled = True
        Me.CboDataSources.Location = New System.Drawing.Point(2, 22)
        Me.CboDataSources.Name = "CboDataSources"
        Me.CboDataSources.Size = New System.Drawing.Size(381, 21)
        Me.CboDataSources.TabIndex = 54
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(117, 13)
        Me.Label10.TabIndex = 53
        Me.Label10.Text = "Available Data Sources"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.ButtonNewDataSource)
        Me.Panel2.Controls.Add(Me.txtCubeName)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.txtDatabaseName)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.txtServerName)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(390, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 347)
        Me.Panel2.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RBQuerySQL)
        Me.GroupBox1.Controls.Add(Me.RBQueryMDX)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 210)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 69)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Query Type"
        '
        'RBQuerySQL
        '
        Me.RBQuerySQL.AutoSize = True
        Me.RBQuerySQL.Location = New System.Drawing.Point(6, 41)
        Me.RBQuerySQL.Name = "RBQuerySQL"
        Me.RBQuerySQL.Size = New System.Drawing.Size(44, 17)
        Me.RBQuerySQL.TabIndex = 6
        Me.RBQuerySQL.Text = "SQL"
        Me.RBQuerySQL.UseVisualStyleBackColor = True
        '
        'RBQueryMDX
        '
        Me.RBQueryMDX.AutoSize = True
        Me.RBQueryMDX.Checked = True
        Me.RBQueryMDX.Location = New System.Drawing.Point(6, 18)
        Me.RBQueryMDX.Name = "RBQueryMDX"
        Me.RBQueryMDX.Size = New System.Drawing.Size(46, 17)
        Me.RBQueryMDX.TabIndex = 5
        Me.RBQueryMDX.TabStop = True
        Me.RBQueryMDX.Text = "MDX"
        Me.RBQueryMDX.UseVisualStyleBackColor = True
        '
        'ButtonNewDataSource
        '
        Me.ButtonNewDataSource.Location = New System.Drawing.Point(10, 171)
        Me.ButtonNewDataSource.Name = "ButtonNewDataSource"
        Me.ButtonNewDataSource.Size = New System.Drawing.Size(179, 23)
        Me.ButtonNewDataSource.TabIndex = 6
        Me.ButtonNewDataSource.Text = "New Data Source..."
        Me.ButtonNewDataSource.UseVisualStyleBackColor = True
        '
        'txtCubeName
        '
        Me.txtCubeName.Location = New System.Drawing.Point(9, 131)
        Me.txtCubeName.Name = "txtCubeName"
        Me.txtCubeName.ReadOnly = True
        Me.txtCubeName.Size = New System.Drawing.Size(180, 21)
        Me.txtCubeName.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 114)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Cube"
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Location = New System.Drawing.Point(10, 83)
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.ReadOnly = True
        Me.txtDatabaseName.Size = New System.Drawing.Size(180, 21)
        Me.txtDatabaseName.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 66)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Database"
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(10, 33)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.ReadOnly = True
        Me.txtServerName.Size = New System.Drawing.Size(180, 21)
        Me.txtServerName.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Server"
        '
        'ParameterValueSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "ParameterValueSource"
        Me.Size = New System.Drawing.Size(592, 373)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.CDTPList.ResumeLayout(False)
        CType(Me.C1FlexSubstitutionList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CDTPQuery.ResumeLayout(False)
        Me.CDTPQuery.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
