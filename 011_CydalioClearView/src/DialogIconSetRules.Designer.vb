<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogIconSetRules
  Inherits C1.Win.C1Ribbon.C1RibbonForm

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogIconSetRules))
    Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
    Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
    Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
    Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
    Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
    Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
    Me.GroupMeasure = New C1.Win.C1InputPanel.InputGroupHeader
    Me.txtMeasure = New C1.Win.C1InputPanel.InputTextBox
    Me.GroupMembers = New C1.Win.C1InputPanel.InputGroupHeader
    Me.txtRuleName = New C1.Win.C1InputPanel.InputTextBox
    Me.btnSelectMembers = New C1.Win.C1InputPanel.InputButton
    Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader
    Me.rbStylesArrow = New C1.Win.C1InputPanel.InputRadioButton
    Me.rbStylesBoxes = New C1.Win.C1InputPanel.InputRadioButton
    Me.rbStylesRating = New C1.Win.C1InputPanel.InputRadioButton
    Me.Image1 = New C1.Win.C1InputPanel.InputImage
    Me.Image2 = New C1.Win.C1InputPanel.InputImage
    Me.Image3 = New C1.Win.C1InputPanel.InputImage
    Me.Image4 = New C1.Win.C1InputPanel.InputImage
    Me.Image5 = New C1.Win.C1InputPanel.InputImage
    Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader
    Me.Rule5 = New IconSetRuleSource
    Me.Rule4 = New IconSetRuleSource
    Me.Rule3 = New IconSetRuleSource
    Me.Rule2 = New IconSetRuleSource
    Me.Rule1 = New IconSetRuleSource
    CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'StatusBar
    '
    Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
    Me.StatusBar.Location = New System.Drawing.Point(0, 416)
    Me.StatusBar.Name = "StatusBar"
    Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
    Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
    Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
    Me.StatusBar.Size = New System.Drawing.Size(450, 23)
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
    Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.C1InputPanel1.Items.Add(Me.GroupMeasure)
    Me.C1InputPanel1.Items.Add(Me.txtMeasure)
    Me.C1InputPanel1.Items.Add(Me.GroupMembers)
    Me.C1InputPanel1.Items.Add(Me.txtRuleName)
    Me.C1InputPanel1.Items.Add(Me.btnSelectMembers)
    Me.C1InputPanel1.Items.Add(Me.InputGroupHeader2)
    Me.C1InputPanel1.Items.Add(Me.rbStylesArrow)
    Me.C1InputPanel1.Items.Add(Me.rbStylesBoxes)
    Me.C1InputPanel1.Items.Add(Me.rbStylesRating)
    Me.C1InputPanel1.Items.Add(Me.Image1)
    Me.C1InputPanel1.Items.Add(Me.Image2)
    Me.C1InputPanel1.Items.Add(Me.Image3)
    Me.C1InputPanel1.Items.Add(Me.Image4)
    Me.C1InputPanel1.Items.Add(Me.Image5)
    Me.C1InputPanel1.Items.Add(Me.InputGroupHeader3)
    Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
    Me.C1InputPanel1.Name = "C1InputPanel1"
    Me.C1InputPanel1.Size = New System.Drawing.Size(450, 213)
    Me.C1InputPanel1.TabIndex = 10
    '
    'GroupMeasure
    '
    Me.GroupMeasure.Name = "GroupMeasure"
    Me.GroupMeasure.Text = "Measure"
    '
    'txtMeasure
    '
    Me.txtMeasure.Name = "txtMeasure"
    Me.txtMeasure.ReadOnly = True
    Me.txtMeasure.Width = 430
    '
    'GroupMembers
    '
    Me.GroupMembers.Name = "GroupMembers"
    Me.GroupMembers.Text = "Members (optional)"
    '
    'txtRuleName
    '
    Me.txtRuleName.Break = C1.Win.C1InputPanel.BreakType.Column
    Me.txtRuleName.Name = "txtRuleName"
    Me.txtRuleName.ReadOnly = True
    Me.txtRuleName.Width = 370
    '
    'btnSelectMembers
    '
    Me.btnSelectMembers.Name = "btnSelectMembers"
    Me.btnSelectMembers.Text = "Select..."
    '
    'InputGroupHeader2
    '
    Me.InputGroupHeader2.Name = "InputGroupHeader2"
    Me.InputGroupHeader2.Text = "Icon Styles"
    '
    'rbStylesArrow
    '
    Me.rbStylesArrow.Name = "rbStylesArrow"
    Me.rbStylesArrow.Text = "Arrow"
    '
    'rbStylesBoxes
    '
    Me.rbStylesBoxes.Name = "rbStylesBoxes"
    Me.rbStylesBoxes.Text = "Boxes"
    '
    'rbStylesRating
    '
    Me.rbStylesRating.Break = C1.Win.C1InputPanel.BreakType.Column
    Me.rbStylesRating.Checked = True
    Me.rbStylesRating.Name = "rbStylesRating"
    Me.rbStylesRating.Text = "Rating"
    '
    'Image1
    '
    Me.Image1.Break = C1.Win.C1InputPanel.BreakType.Column
    Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
    Me.Image1.Name = "Image1"
    '
    'Image2
    '
    Me.Image2.Break = C1.Win.C1InputPanel.BreakType.Column
    Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
    Me.Image2.Name = "Image2"
    '
    'Image3
    '
    Me.Image3.Break = C1.Win.C1InputPanel.BreakType.Column
    Me.Image3.Image = CType(resources.GetObject("Image3.Image"), System.Drawing.Image)
    Me.Image3.Name = "Image3"
    '
    'Image4
    '
    Me.Image4.Break = C1.Win.C1InputPanel.BreakType.Column
    Me.Image4.Image = CType(resources.GetObject("Image4.Image"), System.Drawing.Image)
    Me.Image4.Name = "Image4"
    '
    'Image5
    '
    Me.Image5.Image = CType(resources.GetObject("Image5.Image"), System.Drawing.Image)
    Me.Image5.Name = "Image5"
    '
    'InputGroupHeader3
    '
    Me.InputGroupHeader3.Name = "InputGroupHeader3"
    Me.InputGroupHeader3.Text = "Rules"
    '
    'Rule5
    '
    Me.Rule5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Rule5.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule5
    Me.Rule5.Location = New System.Drawing.Point(0, 384)
    Me.Rule5.Name = "Rule5"
    Me.Rule5.Size = New System.Drawing.Size(450, 30)
    Me.Rule5.TabIndex = 8
    '
    'Rule4
    '
    Me.Rule4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Rule4.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule4
    Me.Rule4.Location = New System.Drawing.Point(0, 344)
    Me.Rule4.Name = "Rule4"
    Me.Rule4.Size = New System.Drawing.Size(450, 30)
    Me.Rule4.TabIndex = 7
    '
    'Rule3
    '
    Me.Rule3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Rule3.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule3
    Me.Rule3.Location = New System.Drawing.Point(0, 304)
    Me.Rule3.Name = "Rule3"
    Me.Rule3.Size = New System.Drawing.Size(450, 30)
    Me.Rule3.TabIndex = 6
    '
    'Rule2
    '
    Me.Rule2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Rule2.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule2
    Me.Rule2.Location = New System.Drawing.Point(0, 264)
    Me.Rule2.Name = "Rule2"
    Me.Rule2.Size = New System.Drawing.Size(450, 30)
    Me.Rule2.TabIndex = 5
    '
    'Rule1
    '
    Me.Rule1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Rule1.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule1
    Me.Rule1.Location = New System.Drawing.Point(0, 224)
    Me.Rule1.Name = "Rule1"
    Me.Rule1.Size = New System.Drawing.Size(450, 30)
    Me.Rule1.TabIndex = 4
    '
    'DialogIconSetRules
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(450, 439)
    Me.ControlBox = False
    Me.Controls.Add(Me.C1InputPanel1)
    Me.Controls.Add(Me.Rule5)
    Me.Controls.Add(Me.Rule4)
    Me.Controls.Add(Me.Rule3)
    Me.Controls.Add(Me.Rule2)
    Me.Controls.Add(Me.Rule1)
    Me.Controls.Add(Me.StatusBar)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Name = "DialogIconSetRules"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "IconSet Rules"
    Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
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
  Friend WithEvents Rule1 As IconSetRuleSource
  Friend WithEvents Rule2 As IconSetRuleSource
  Friend WithEvents Rule3 As IconSetRuleSource
  Friend WithEvents Rule4 As IconSetRuleSource
  Friend WithEvents Rule5 As IconSetRuleSource
  Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
  Friend WithEvents GroupMeasure As C1.Win.C1InputPanel.InputGroupHeader
  Friend WithEvents txtMeasure As C1.Win.C1InputPanel.InputTextBox
  Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
  Friend WithEvents rbStylesArrow As C1.Win.C1InputPanel.InputRadioButton
  Friend WithEvents rbStylesBoxes As C1.Win.C1InputPanel.InputRadioButton
  Friend WithEvents rbStylesRating As C1.Win.C1InputPanel.InputRadioButton
  Friend WithEvents Image1 As C1.Win.C1InputPanel.InputImage
  Friend WithEvents Image2 As C1.Win.C1InputPanel.InputImage
  Friend WithEvents Image3 As C1.Win.C1InputPanel.InputImage
  Friend WithEvents Image4 As C1.Win.C1InputPanel.InputImage
  Friend WithEvents Image5 As C1.Win.C1InputPanel.InputImage
  Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
  Friend WithEvents GroupMembers As C1.Win.C1InputPanel.InputGroupHeader
  Friend WithEvents txtRuleName As C1.Win.C1InputPanel.InputTextBox
  Friend WithEvents btnSelectMembers As C1.Win.C1InputPanel.InputButton
End Class
