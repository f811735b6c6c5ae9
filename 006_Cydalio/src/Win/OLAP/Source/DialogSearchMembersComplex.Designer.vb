Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports System.ComponentModel
Imports Cydalio.Win.Controls

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors

Namespace Win.OLAP.Source
Partial Class DialogSearchMembersComplex
    Inherits C1RibbonForm
    Implements IColorSchema

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogSearchMembersComplex))
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonSearch = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock
        Me.TabSearchResults = New C1.Win.C1Command.C1DockingTab
        Me.TPSearch = New C1.Win.C1Command.C1DockingTabPage
        Me.lvSelectedMembers = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.rbSelectAll = New C1.Win.C1InputPanel.InputRadioButton
        Me.rbFirstX = New C1.Win.C1InputPanel.InputRadioButton
        Me.rbLastX = New C1.Win.C1InputPanel.InputRadioButton
        Me.rbCustom = New C1.Win.C1InputPanel.InputRadioButton
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator
        Me.lblMaxMembers = New C1.Win.C1InputPanel.InputLabel
        Me.txtMaxValue = New C1.Win.C1InputPanel.InputNumericBox
        Me.SepratorMP1 = New C1.Win.C1InputPanel.InputSeparator
        Me.lblSearchatLevel = New C1.Win.C1InputPanel.InputLabel
        Me.cboLevels = New C1.Win.C1InputPanel.InputComboBox
        Me.ChkIncludeMemberProperty = New C1.Win.C1InputPanel.InputCheckBox
        Me.GroupMembers = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblCondition = New C1.Win.C1InputPanel.InputLabel
        Me.cboCondition = New C1.Win.C1InputPanel.InputComboBox
        Me.lblSearchFor = New C1.Win.C1InputPanel.InputLabel
        Me.txtSearchString = New C1.Win.C1InputPanel.InputTextBox
        Me.chkMore = New C1.Win.C1InputPanel.InputCheckBox
        Me.GroupMembers2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblConnector2 = New C1.Win.C1InputPanel.InputLabel
        Me.CboConnector2 = New C1.Win.C1InputPanel.InputComboBox
        Me.lblCondition2 = New C1.Win.C1InputPanel.InputLabel
        Me.cboCondition2 = New C1.Win.C1InputPanel.InputComboBox
        Me.lblSearchFor2 = New C1.Win.C1InputPanel.InputLabel
        Me.txtSearchString2 = New C1.Win.C1InputPanel.InputTextBox
        Me.chkMore2 = New C1.Win.C1InputPanel.InputCheckBox
        Me.GroupMembers3 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblConnector3 = New C1.Win.C1InputPanel.InputLabel
        Me.CboConnector3 = New C1.Win.C1InputPanel.InputComboBox
        Me.Condition3 = New C1.Win.C1InputPanel.InputLabel
        Me.cboCondition3 = New C1.Win.C1InputPanel.InputComboBox
        Me.lblSearchFor3 = New C1.Win.C1InputPanel.InputLabel
        Me.txtSearchString3 = New C1.Win.C1InputPanel.InputTextBox
        Me.GroupMemberProperty = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel14 = New C1.Win.C1InputPanel.InputLabel
        Me.cboMPCondition = New C1.Win.C1InputPanel.InputComboBox
        Me.lblProperty = New C1.Win.C1InputPanel.InputLabel
        Me.cboMPProperty = New C1.Win.C1InputPanel.InputComboBox
        Me.lblMPSearchFor = New C1.Win.C1InputPanel.InputLabel
        Me.txtMPSearchString = New C1.Win.C1InputPanel.InputTextBox
        Me.chkMPMore = New C1.Win.C1InputPanel.InputCheckBox
        Me.GroupMemberProperty2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblMPConnector2 = New C1.Win.C1InputPanel.InputLabel
        Me.CboMPConnector2 = New C1.Win.C1InputPanel.InputComboBox
        Me.lblMPCondition2 = New C1.Win.C1InputPanel.InputLabel
        Me.cboMPCondition2 = New C1.Win.C1InputPanel.InputComboBox
        Me.lblProperty2 = New C1.Win.C1InputPanel.InputLabel
        Me.cboMPProperty2 = New C1.Win.C1InputPanel.InputComboBox
        Me.lblMPSearchFor2 = New C1.Win.C1InputPanel.InputLabel
        Me.txtMPSearchString2 = New C1.Win.C1InputPanel.InputTextBox
        Me.chkMPMore2 = New C1.Win.C1InputPanel.InputCheckBox
        Me.GroupMemberProperty3 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblMPConnector3 = New C1.Win.C1InputPanel.InputLabel
        Me.CboMPConnector3 = New C1.Win.C1InputPanel.InputComboBox
        Me.lblMPCondition3 = New C1.Win.C1InputPanel.InputLabel
        Me.cboMPCondition3 = New C1.Win.C1InputPanel.InputComboBox
        Me.lblProperty3 = New C1.Win.C1InputPanel.InputLabel
        Me.cboMPProperty3 = New C1.Win.C1InputPanel.InputComboBox
        Me.lblMPSearchFor3 = New C1.Win.C1InputPanel.InputLabel
        Me.txtMPSearchString3 = New C1.Win.C1InputPanel.InputTextBox
        Me.chkSimpleIncludeMP = New C1.Win.C1InputPanel.InputCheckBox
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockRight.SuspendLayout()
        CType(Me.TabSearchResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSearchResults.SuspendLayout()
        Me.TPSearch.SuspendLayout()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator3)
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonSearch)
        Me.StatusBar.Location = New System.Drawing.Point(0, 448)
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
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.SmallImage = CType(resources.GetObject("ButtonSearch.SmallImage"), System.Drawing.Image)
        Me.ButtonSearch.Text = "Search"
        '
        'ButtonOK
        '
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
        Me.MainMenu.TabIndex = 9
        Me.MainMenu.Text = "MenuStrip1"
        '
        'CommandDockRight
        '
        Me.CommandDockRight.Controls.Add(Me.TabSearchResults)
        Me.CommandDockRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.CommandDockRight.Id = 1
        Me.CommandDockRight.Location = New System.Drawing.Point(392, 24)
        Me.CommandDockRight.Name = "CommandDockRight"
        Me.CommandDockRight.Size = New System.Drawing.Size(200, 424)
        '
        'TabSearchResults
        '
        Me.TabSearchResults.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabSearchResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabSearchResults.CanAutoHide = True
        Me.TabSearchResults.CanCloseTabs = True
        Me.TabSearchResults.CanMoveTabs = True
        Me.TabSearchResults.Controls.Add(Me.TPSearch)
        Me.TabSearchResults.Location = New System.Drawing.Point(0, 0)
        Me.TabSearchResults.Name = "TabSearchResults"
        Me.TabSearchResults.ShowCaption = True
        Me.TabSearchResults.ShowSingleTab = False
        Me.TabSearchResults.Size = New System.Drawing.Size(200, 424)
        Me.TabSearchResults.TabIndex = 0
        Me.TabSearchResults.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabSearchResults.TabsSpacing = 5
        Me.TabSearchResults.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabSearchResults.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'TPSearch
        '
        Me.TPSearch.CaptionVisible = True
        Me.TPSearch.Controls.Add(Me.lvSelectedMembers)
        Me.TPSearch.Location = New System.Drawing.Point(3, 0)
        Me.TPSearch.Name = "TPSearch"
        Me.TPSearch.Size = New System.Drawing.Size(197, 423)
        Me.TPSearch.TabIndex = 0
        Me.TPSearch.Text = "Search Results"
        '
        'lvSelectedMembers
        '
        Me.lvSelectedMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSelectedMembers.CheckBoxes = True
        Me.lvSelectedMembers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvSelectedMembers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSelectedMembers.FullRowSelect = True
        Me.lvSelectedMembers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSelectedMembers.Location = New System.Drawing.Point(0, 21)
        Me.lvSelectedMembers.MultiSelect = False
        Me.lvSelectedMembers.Name = "lvSelectedMembers"
        Me.lvSelectedMembers.Size = New System.Drawing.Size(197, 402)
        Me.lvSelectedMembers.TabIndex = 16
        Me.lvSelectedMembers.UseCompatibleStateImageBehavior = False
        Me.lvSelectedMembers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 195
        '
        'C1InputPanel1
        '
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader1)
        Me.C1InputPanel1.Items.Add(Me.rbSelectAll)
        Me.C1InputPanel1.Items.Add(Me.rbFirstX)
        Me.C1InputPanel1.Items.Add(Me.rbLastX)
        Me.C1InputPanel1.Items.Add(Me.rbCustom)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator2)
        Me.C1InputPanel1.Items.Add(Me.lblMaxMembers)
        Me.C1InputPanel1.Items.Add(Me.txtMaxValue)
        Me.C1InputPanel1.Items.Add(Me.SepratorMP1)
        Me.C1InputPanel1.Items.Add(Me.lblSearchatLevel)
        Me.C1InputPanel1.Items.Add(Me.cboLevels)
        Me.C1InputPanel1.Items.Add(Me.ChkIncludeMemberProperty)
        Me.C1InputPanel1.Items.Add(Me.GroupMembers)
        Me.C1InputPanel1.Items.Add(Me.lblCondition)
        Me.C1InputPanel1.Items.Add(Me.cboCondition)
        Me.C1InputPanel1.Items.Add(Me.lblSearchFor)
        Me.C1InputPanel1.Items.Add(Me.txtSearchString)
        Me.C1InputPanel1.Items.Add(Me.chkMore)
        Me.C1InputPanel1.Items.Add(Me.GroupMembers2)
        Me.C1InputPanel1.Items.Add(Me.lblConnector2)
        Me.C1InputPanel1.Items.Add(Me.CboConnector2)
        Me.C1InputPanel1.Items.Add(Me.lblCondition2)
        Me.C1InputPanel1.Items.Add(Me.cboCondition2)
        Me.C1InputPanel1.Items.Add(Me.lblSearchFor2)
        Me.C1InputPanel1.Items.Add(Me.txtSearchString2)
        Me.C1InputPanel1.Items.Add(Me.chkMore2)
        Me.C1InputPanel1.Items.Add(Me.GroupMembers3)
        Me.C1InputPanel1.Items.Add(Me.lblConnector3)
        Me.C1InputPanel1.Items.Add(Me.CboConnector3)
        Me.C1InputPanel1.Items.Add(Me.Condition3)
        Me.C1InputPanel1.Items.Add(Me.cboCondition3)
        Me.C1InputPanel1.Items.Add(Me.lblSearchFor3)
        Me.C1InputPanel1.Items.Add(Me.txtSearchString3)
        Me.C1InputPanel1.Items.Add(Me.GroupMemberProperty)
        Me.C1InputPanel1.Items.Add(Me.InputLabel14)
        Me.C1InputPanel1.Items.Add(Me.cboMPCondition)
        Me.C1InputPanel1.Items.Add(Me.lblProperty)
        Me.C1InputPanel1.Items.Add(Me.cboMPProperty)
        Me.C1InputPanel1.Items.Add(Me.lblMPSearchFor)
        Me.C1InputPanel1.Items.Add(Me.txtMPSearchString)
        Me.C1InputPanel1.Items.Add(Me.chkMPMore)
        Me.C1InputPanel1.Items.Add(Me.GroupMemberProperty2)
        Me.C1InputPanel1.Items.Add(Me.lblMPConnector2)
        Me.C1InputPanel1.Items.Add(Me.CboMPConnector2)
        Me.C1InputPanel1.Items.Add(Me.lblMPCondition2)
        Me.C1InputPanel1.Items.Add(Me.cboMPCondition2)
        Me.C1InputPanel1.Items.Add(Me.lblProperty2)
        Me.C1InputPanel1.Items.Add(Me.cboMPProperty2)
        Me.C1InputPanel1.Items.Add(Me.lblMPSearchFor2)
        Me.C1InputPanel1.Items.Add(Me.txtMPSearchString2)
        Me.C1InputPanel1.Items.Add(Me.chkMPMore2)
        Me.C1InputPanel1.Items.Add(Me.GroupMemberProperty3)
        Me.C1InputPanel1.Items.Add(Me.lblMPConnector3)
        Me.C1InputPanel1.Items.Add(Me.CboMPConnector3)
        Me.C1InputPanel1.Items.Add(Me.lblMPCondition3)
        Me.C1InputPanel1.Items.Add(Me.cboMPCondition3)
        Me.C1InputPanel1.Items.Add(Me.lblProperty3)
        Me.C1InputPanel1.Items.Add(Me.cboMPProperty3)
        Me.C1InputPanel1.Items.Add(Me.lblMPSearchFor3)
        Me.C1InputPanel1.Items.Add(Me.txtMPSearchString3)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 24)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(392, 424)
        Me.C1InputPanel1.TabIndex = 11
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Search Type"
        '
        'rbSelectAll
        '
        Me.rbSelectAll.Break = C1.Win.C1InputPanel.BreakType.None
        Me.rbSelectAll.Checked = True
        Me.rbSelectAll.Name = "rbSelectAll"
        Me.rbSelectAll.Text = "All"
        '
        'rbFirstX
        '
        Me.rbFirstX.Break = C1.Win.C1InputPanel.BreakType.None
        Me.rbFirstX.Name = "rbFirstX"
        Me.rbFirstX.Text = "First 'n' members"
        '
        'rbLastX
        '
        Me.rbLastX.Break = C1.Win.C1InputPanel.BreakType.None
        Me.rbLastX.Name = "rbLastX"
        Me.rbLastX.Text = "Last 'n' members"
        '
        'rbCustom
        '
        Me.rbCustom.Name = "rbCustom"
        Me.rbCustom.Text = "Custom"
        '
        'InputSeparator2
        '
        Me.InputSeparator2.Name = "InputSeparator2"
        Me.InputSeparator2.Width = 350
        '
        'lblMaxMembers
        '
        Me.lblMaxMembers.Name = "lblMaxMembers"
        Me.lblMaxMembers.Text = "Max members to return"
        '
        'txtMaxValue
        '
        Me.txtMaxValue.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.txtMaxValue.Name = "txtMaxValue"
        Me.txtMaxValue.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'SepratorMP1
        '
        Me.SepratorMP1.Name = "SepratorMP1"
        Me.SepratorMP1.Width = 350
        '
        'lblSearchatLevel
        '
        Me.lblSearchatLevel.Name = "lblSearchatLevel"
        Me.lblSearchatLevel.Text = "Search at level"
        '
        'cboLevels
        '
        Me.cboLevels.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboLevels.Name = "cboLevels"
        Me.cboLevels.Width = 250
        '
        'ChkIncludeMemberProperty
        '
        Me.ChkIncludeMemberProperty.Name = "ChkIncludeMemberProperty"
        Me.ChkIncludeMemberProperty.Text = "Include member property condition"
        '
        'GroupMembers
        '
        Me.GroupMembers.Collapsible = True
        Me.GroupMembers.Name = "GroupMembers"
        Me.GroupMembers.Text = "Members"
        '
        'lblCondition
        '
        Me.lblCondition.Name = "lblCondition"
        Me.lblCondition.Text = "Condition"
        Me.lblCondition.Width = 50
        '
        'cboCondition
        '
        Me.cboCondition.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboCondition.Name = "cboCondition"
        Me.cboCondition.Width = 150
        '
        'lblSearchFor
        '
        Me.lblSearchFor.Name = "lblSearchFor"
        Me.lblSearchFor.Text = "Search for"
        '
        'txtSearchString
        '
        Me.txtSearchString.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSearchString.MaxLength = 1000
        Me.txtSearchString.Name = "txtSearchString"
        Me.txtSearchString.Width = 230
        '
        'chkMore
        '
        Me.chkMore.Name = "chkMore"
        Me.chkMore.Text = "More"
        '
        'GroupMembers2
        '
        Me.GroupMembers2.Collapsible = True
        Me.GroupMembers2.Name = "GroupMembers2"
        Me.GroupMembers2.Text = "Members 2"
        '
        'lblConnector2
        '
        Me.lblConnector2.Name = "lblConnector2"
        Me.lblConnector2.Text = "Connector"
        '
        'CboConnector2
        '
        Me.CboConnector2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.CboConnector2.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboConnector2.Name = "CboConnector2"
        Me.CboConnector2.Width = 67
        '
        'lblCondition2
        '
        Me.lblCondition2.Name = "lblCondition2"
        Me.lblCondition2.Text = "Condition"
        '
        'cboCondition2
        '
        Me.cboCondition2.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboCondition2.Name = "cboCondition2"
        Me.cboCondition2.Width = 150
        '
        'lblSearchFor2
        '
        Me.lblSearchFor2.Name = "lblSearchFor2"
        Me.lblSearchFor2.Text = "Search for"
        '
        'txtSearchString2
        '
        Me.txtSearchString2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSearchString2.Name = "txtSearchString2"
        Me.txtSearchString2.Width = 230
        '
        'chkMore2
        '
        Me.chkMore2.Name = "chkMore2"
        Me.chkMore2.Text = "More"
        '
        'GroupMembers3
        '
        Me.GroupMembers3.Collapsible = True
        Me.GroupMembers3.Name = "GroupMembers3"
        Me.GroupMembers3.Text = "Members 3"
        '
        'lblConnector3
        '
        Me.lblConnector3.Name = "lblConnector3"
        Me.lblConnector3.Text = "Connector"
        '
        'CboConnector3
        '
        Me.CboConnector3.Break = C1.Win.C1InputPanel.BreakType.None
        Me.CboConnector3.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboConnector3.Name = "CboConnector3"
        Me.CboConnector3.Width = 67
        '
        'Condition3
        '
        Me.Condition3.Name = "Condition3"
        Me.Condition3.Text = "Condition"
        '
        'cboCondition3
        '
        Me.cboCondition3.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboCondition3.Name = "cboCondition3"
        Me.cboCondition3.Width = 150
        '
        'lblSearchFor3
        '
        Me.lblSearchFor3.Name = "lblSearchFor3"
        Me.lblSearchFor3.Text = "Search for"
        '
        'txtSearchString3
        '
        Me.txtSearchString3.Name = "txtSearchString3"
        Me.txtSearchString3.Width = 230
        '
        'GroupMemberProperty
        '
        Me.GroupMemberProperty.Collapsible = True
        Me.GroupMemberProperty.Name = "GroupMemberProperty"
        Me.GroupMemberProperty.Text = "Member property condtion"
        '
        'InputLabel14
        '
        Me.InputLabel14.Name = "InputLabel14"
        Me.InputLabel14.Text = "Condition"
        Me.InputLabel14.Width = 50
        '
        'cboMPCondition
        '
        Me.cboMPCondition.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboMPCondition.Name = "cboMPCondition"
        Me.cboMPCondition.Width = 150
        '
        'lblProperty
        '
        Me.lblProperty.Name = "lblProperty"
        Me.lblProperty.Text = "Property"
        Me.lblProperty.Width = 50
        '
        'cboMPProperty
        '
        Me.cboMPProperty.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboMPProperty.Name = "cboMPProperty"
        Me.cboMPProperty.Width = 300
        '
        'lblMPSearchFor
        '
        Me.lblMPSearchFor.Name = "lblMPSearchFor"
        Me.lblMPSearchFor.Text = "Search for"
        Me.lblMPSearchFor.Width = 50
        '
        'txtMPSearchString
        '
        Me.txtMPSearchString.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMPSearchString.Name = "txtMPSearchString"
        Me.txtMPSearchString.Width = 230
        '
        'chkMPMore
        '
        Me.chkMPMore.Name = "chkMPMore"
        Me.chkMPMore.Text = "More"
        '
        'GroupMemberProperty2
        '
        Me.GroupMemberProperty2.Collapsible = True
        Me.GroupMemberProperty2.Name = "GroupMemberProperty2"
        Me.GroupMemberProperty2.Text = "Member property condtion 2"
        '
        'lblMPConnector2
        '
        Me.lblMPConnector2.Name = "lblMPConnector2"
        Me.lblMPConnector2.Text = "Connector"
        Me.lblMPConnector2.Width = 50
        '
        'CboMPConnector2
        '
        Me.CboMPConnector2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.CboMPConnector2.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboMPConnector2.Name = "CboMPConnector2"
        Me.CboMPConnector2.Width = 67
        '
        'lblMPCondition2
        '
        Me.lblMPCondition2.Name = "lblMPCondition2"
        Me.lblMPCondition2.Text = "Condition"
        '
        'cboMPCondition2
        '
        Me.cboMPCondition2.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboMPCondition2.Name = "cboMPCondition2"
        Me.cboMPCondition2.Width = 150
        '
        'lblProperty2
        '
        Me.lblProperty2.Name = "lblProperty2"
        Me.lblProperty2.Text = "Property"
        Me.lblProperty2.Width = 50
        '
        'cboMPProperty2
        '
        Me.cboMPProperty2.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboMPProperty2.Name = "cboMPProperty2"
        Me.cboMPProperty2.Width = 300
        '
        'lblMPSearchFor2
        '
        Me.lblMPSearchFor2.Name = "lblMPSearchFor2"
        Me.lblMPSearchFor2.Text = "Search for"
        Me.lblMPSearchFor2.Width = 50
        '
        'txtMPSearchString2
        '
        Me.txtMPSearchString2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtMPSearchString2.Name = "txtMPSearchString2"
        Me.txtMPSearchString2.Width = 230
        '
        'chkMPMore2
        '
        Me.chkMPMore2.Name = "chkMPMore2"
        Me.chkMPMore2.Text = "More"
        '
        'GroupMemberProperty3
        '
        Me.GroupMemberProperty3.Name = "GroupMemberProperty3"
        Me.GroupMemberProperty3.Text = "Member property condtion 3"
        '
        'lblMPConnector3
        '
        Me.lblMPConnector3.Name = "lblMPConnector3"
        Me.lblMPConnector3.Text = "Connector"
        '
        'CboMPConnector3
        '
        Me.CboMPConnector3.Break = C1.Win.C1InputPanel.BreakType.None
        Me.CboMPConnector3.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.CboMPConnector3.Name = "CboMPConnector3"
        Me.CboMPConnector3.Width = 67
        '
        'lblMPCondition3
        '
        Me.lblMPCondition3.Name = "lblMPCondition3"
        Me.lblMPCondition3.Text = "Condition"
        '
        'cboMPCondition3
        '
        Me.cboMPCondition3.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboMPCondition3.Name = "cboMPCondition3"
        '
        'lblProperty3
        '
        Me.lblProperty3.Name = "lblProperty3"
        Me.lblProperty3.Text = "Property"
        Me.lblProperty3.Width = 50
        '
        'cboMPProperty3
        '
        Me.cboMPProperty3.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboMPProperty3.Name = "cboMPProperty3"
        Me.cboMPProperty3.Width = 300
        '
        'lblMPSearchFor3
        '
        Me.lblMPSearchFor3.Name = "lblMPSearchFor3"
        Me.lblMPSearchFor3.Text = "Search for"
        Me.lblMPSearchFor3.Width = 50
        '
        'txtMPSearchString3
        '
        Me.txtMPSearchString3.Name = "txtMPSearchString3"
        Me.txtMPSearchString3.Width = 230
        '
        'chkSimpleIncludeMP
        '
        Me.chkSimpleIncludeMP.Name = "chkSimpleIncludeMP"
        Me.chkSimpleIncludeMP.Text = "Include member property condition"
        '
        'DialogSearchMembersComplex
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 471)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Controls.Add(Me.CommandDockRight)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogSearchMembersComplex"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search Members..."
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockRight.ResumeLayout(False)
        CType(Me.TabSearchResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSearchResults.ResumeLayout(False)
        Me.TPSearch.ResumeLayout(False)
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
End Class
End Namespace
