Namespace Win.OLAP.Source
Partial Class FormFunctions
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
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.ComboBoxFunction = New C1.Win.C1InputPanel.InputComboBox
        Me.InputOptionTopCount = New C1.Win.C1InputPanel.InputOption
        Me.InputOptionTopPercent = New C1.Win.C1InputPanel.InputOption
        Me.InputOptionTopSum = New C1.Win.C1InputPanel.InputOption
        Me.InputOptionBottomCount = New C1.Win.C1InputPanel.InputOption
        Me.InputOptionBottomPercent = New C1.Win.C1InputPanel.InputOption
        Me.InputOptionBottomSum = New C1.Win.C1InputPanel.InputOption
        Me.InputOptionHead = New C1.Win.C1InputPanel.InputOption
        Me.InputOptionTail = New C1.Win.C1InputPanel.InputOption
        Me.InputOptionOrder = New C1.Win.C1InputPanel.InputOption
        Me.InputOptionFilter = New C1.Win.C1InputPanel.InputOption
        Me.GBMeasure = New C1.Win.C1InputPanel.InputGroupHeader
        Me.TextBoxMeasure = New C1.Win.C1InputPanel.InputTextBox
        Me.ButtonSelectMeasure = New C1.Win.C1InputPanel.InputButton
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
        Me.ChkIncludeMembers = New C1.Win.C1InputPanel.InputCheckBox
        Me.GroupMembers = New C1.Win.C1InputPanel.InputGroupHeader
        Me.txtMember = New C1.Win.C1InputPanel.InputTextBox
        Me.btnMember = New C1.Win.C1InputPanel.InputButton
        Me.chkMore = New C1.Win.C1InputPanel.InputCheckBox
        Me.GroupMembers2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.txtMember2 = New C1.Win.C1InputPanel.InputTextBox
        Me.btnMember2 = New C1.Win.C1InputPanel.InputButton
        Me.chkMore2 = New C1.Win.C1InputPanel.InputCheckBox
        Me.GroupMembers3 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.txtMember3 = New C1.Win.C1InputPanel.InputTextBox
        Me.btnMember3 = New C1.Win.C1InputPanel.InputButton
        Me.GBConnector = New C1.Win.C1InputPanel.InputGroupHeader
        Me.cmbCondition = New C1.Win.C1InputPanel.InputComboBox
        Me.checkAscending = New C1.Win.C1InputPanel.InputRadioButton
        Me.checkDescending = New C1.Win.C1InputPanel.InputRadioButton
        Me.checkHierarchy = New C1.Win.C1InputPanel.InputCheckBox
        Me.txtName = New C1.Win.C1InputPanel.InputTextBox
        Me.GBValues = New C1.Win.C1InputPanel.InputGroupHeader
        Me.txtValue = New C1.Win.C1InputPanel.InputNumericBox
        Me.txtValue2 = New C1.Win.C1InputPanel.InputNumericBox
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 399)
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
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'C1InputPanel1
        '
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader1)
        Me.C1InputPanel1.Items.Add(Me.ComboBoxFunction)
        Me.C1InputPanel1.Items.Add(Me.GBMeasure)
        Me.C1InputPanel1.Items.Add(Me.TextBoxMeasure)
        Me.C1InputPanel1.Items.Add(Me.ButtonSelectMeasure)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
        Me.C1InputPanel1.Items.Add(Me.ChkIncludeMembers)
        Me.C1InputPanel1.Items.Add(Me.GroupMembers)
        Me.C1InputPanel1.Items.Add(Me.txtMember)
        Me.C1InputPanel1.Items.Add(Me.btnMember)
        Me.C1InputPanel1.Items.Add(Me.chkMore)
        Me.C1InputPanel1.Items.Add(Me.GroupMembers2)
        Me.C1InputPanel1.Items.Add(Me.txtMember2)
        Me.C1InputPanel1.Items.Add(Me.btnMember2)
        Me.C1InputPanel1.Items.Add(Me.chkMore2)
        Me.C1InputPanel1.Items.Add(Me.GroupMembers3)
        Me.C1InputPanel1.Items.Add(Me.txtMember3)
        Me.C1InputPanel1.Items.Add(Me.btnMember3)
        Me.C1InputPanel1.Items.Add(Me.GBConnector)
        Me.C1InputPanel1.Items.Add(Me.cmbCondition)
        Me.C1InputPanel1.Items.Add(Me.checkAscending)
        Me.C1InputPanel1.Items.Add(Me.checkDescending)
        Me.C1InputPanel1.Items.Add(Me.checkHierarchy)
        Me.C1InputPanel1.Items.Add(Me.txtName)
        Me.C1InputPanel1.Items.Add(Me.GBValues)
        Me.C1InputPanel1.Items.Add(Me.txtValue)
        Me.C1InputPanel1.Items.Add(Me.txtValue2)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(492, 399)
        Me.C1InputPanel1.TabIndex = 1
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Type"
        '
        'ComboBoxFunction
        '
        Me.ComboBoxFunction.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.ComboBoxFunction.Items.Add(Me.InputOptionTopCount)
        Me.ComboBoxFunction.Items.Add(Me.InputOptionTopPercent)
        Me.ComboBoxFunction.Items.Add(Me.InputOptionTopSum)
        Me.ComboBoxFunction.Items.Add(Me.InputOptionBottomCount)
        Me.ComboBoxFunction.Items.Add(Me.InputOptionBottomPercent)
        Me.ComboBoxFunction.Items.Add(Me.InputOptionBottomSum)
        Me.ComboBoxFunction.Items.Add(Me.InputOptionHead)
        Me.ComboBoxFunction.Items.Add(Me.InputOptionTail)
        Me.ComboBoxFunction.Items.Add(Me.InputOptionOrder)
        Me.ComboBoxFunction.Items.Add(Me.InputOptionFilter)
        Me.ComboBoxFunction.Name = "ComboBoxFunction"
        Me.ComboBoxFunction.Width = 300
        '
        'InputOptionTopCount
        '
        Me.InputOptionTopCount.Name = "InputOptionTopCount"
        Me.InputOptionTopCount.Text = "TopCount"
        '
        'InputOptionTopPercent
        '
        Me.InputOptionTopPercent.Name = "InputOptionTopPercent"
        Me.InputOptionTopPercent.Text = "TopPercent"
        '
        'InputOptionTopSum
        '
        Me.InputOptionTopSum.Name = "InputOptionTopSum"
        Me.InputOptionTopSum.Text = "TopSum"
        '
        'InputOptionBottomCount
        '
        Me.InputOptionBottomCount.Name = "InputOptionBottomCount"
        Me.InputOptionBottomCount.Text = "BottomCount"
        '
        'InputOptionBottomPercent
        '
        Me.InputOptionBottomPercent.Name = "InputOptionBottomPercent"
        Me.InputOptionBottomPercent.Text = "BottomPercent"
        '
        'InputOptionBottomSum
        '
        Me.InputOptionBottomSum.Name = "InputOptionBottomSum"
        Me.InputOptionBottomSum.Text = "BottomSum"
        '
        'InputOptionHead
        '
        Me.InputOptionHead.Name = "InputOptionHead"
        Me.InputOptionHead.Text = "Head"
        '
        'InputOptionTail
        '
        Me.InputOptionTail.Name = "InputOptionTail"
        Me.InputOptionTail.Text = "Tail"
        '
        'InputOptionOrder
        '
        Me.InputOptionOrder.Name = "InputOptionOrder"
        Me.InputOptionOrder.Text = "Order"
        '
        'InputOptionFilter
        '
        Me.InputOptionFilter.Name = "InputOptionFilter"
        Me.InputOptionFilter.Text = "Filter"
        '
        'GBMeasure
        '
        Me.GBMeasure.Collapsible = True
        Me.GBMeasure.Name = "GBMeasure"
        Me.GBMeasure.Text = "On measure"
        '
        'TextBoxMeasure
        '
        Me.TextBoxMeasure.Break = C1.Win.C1InputPanel.BreakType.None
        Me.TextBoxMeasure.Name = "TextBoxMeasure"
        Me.TextBoxMeasure.ReadOnly = True
        Me.TextBoxMeasure.Width = 300
        '
        'ButtonSelectMeasure
        '
        Me.ButtonSelectMeasure.Name = "ButtonSelectMeasure"
        Me.ButtonSelectMeasure.Text = "Select..."
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        '
        'ChkIncludeMembers
        '
        Me.ChkIncludeMembers.Name = "ChkIncludeMembers"
        Me.ChkIncludeMembers.Text = "Include members (optional)"
        '
        'GroupMembers
        '
        Me.GroupMembers.Collapsible = True
        Me.GroupMembers.Name = "GroupMembers"
        Me.GroupMembers.Text = "Members"
        '
        'txtMember
        '
        Me.txtMember.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtMember.Name = "txtMember"
        Me.txtMember.ReadOnly = True
        Me.txtMember.Width = 300
        '
        'btnMember
        '
        Me.btnMember.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.btnMember.Name = "btnMember"
        Me.btnMember.Text = "..."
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
        'txtMember2
        '
        Me.txtMember2.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtMember2.Name = "txtMember2"
        Me.txtMember2.ReadOnly = True
        Me.txtMember2.Width = 300
        '
        'btnMember2
        '
        Me.btnMember2.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.btnMember2.Name = "btnMember2"
        Me.btnMember2.Text = "..."
        '
        'chkMore2
        '
        Me.chkMore2.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.chkMore2.Name = "chkMore2"
        Me.chkMore2.Text = "More"
        '
        'GroupMembers3
        '
        Me.GroupMembers3.Collapsible = True
        Me.GroupMembers3.Name = "GroupMembers3"
        Me.GroupMembers3.Text = "Members 3"
        '
        'txtMember3
        '
        Me.txtMember3.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtMember3.Name = "txtMember3"
        Me.txtMember3.ReadOnly = True
        Me.txtMember3.Width = 300
        '
        'btnMember3
        '
        Me.btnMember3.Name = "btnMember3"
        Me.btnMember3.Text = "..."
        '
        'GBConnector
        '
        Me.GBConnector.Collapsible = True
        Me.GBConnector.Name = "GBConnector"
        Me.GBConnector.Text = "Connector"
        '
        'cmbCondition
        '
        Me.cmbCondition.Break = C1.Win.C1InputPanel.BreakType.None
        Me.cmbCondition.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbCondition.Name = "cmbCondition"
        '
        'checkAscending
        '
        Me.checkAscending.Break = C1.Win.C1InputPanel.BreakType.None
        Me.checkAscending.Name = "checkAscending"
        Me.checkAscending.Text = "ASC"
        '
        'checkDescending
        '
        Me.checkDescending.Break = C1.Win.C1InputPanel.BreakType.None
        Me.checkDescending.Checked = True
        Me.checkDescending.Name = "checkDescending"
        Me.checkDescending.Text = "DESC"
        '
        'checkHierarchy
        '
        Me.checkHierarchy.Break = C1.Win.C1InputPanel.BreakType.None
        Me.checkHierarchy.Name = "checkHierarchy"
        Me.checkHierarchy.Text = "Hierarchycal"
        '
        'txtName
        '
        Me.txtName.Name = "txtName"
        Me.txtName.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        '
        'GBValues
        '
        Me.GBValues.Collapsible = True
        Me.GBValues.Name = "GBValues"
        Me.GBValues.Text = "Values"
        '
        'txtValue
        '
        Me.txtValue.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Width = 150
        '
        'txtValue2
        '
        Me.txtValue2.Name = "txtValue2"
        Me.txtValue2.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        Me.txtValue2.Width = 150
        '
        'FormFunctions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 422)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormMDXFunctions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Functions"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
End Namespace
