Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMemberProperties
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
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.GHOptions = New C1.Win.C1InputPanel.InputGroupHeader
        Me.RBNone = New C1.Win.C1InputPanel.InputRadioButton
        Me.RBTooltip = New C1.Win.C1InputPanel.InputRadioButton
        Me.RBReport = New C1.Win.C1InputPanel.InputRadioButton
        Me.RBBoth = New C1.Win.C1InputPanel.InputRadioButton
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
        Me.ButtonCheckAll = New C1.Win.C1InputPanel.InputButton
        Me.ButtonUncheckall = New C1.Win.C1InputPanel.InputButton
        Me.ButtonShowAll = New C1.Win.C1InputPanel.InputButton
        Me.lvMemberProperties = New System.Windows.Forms.ListView
        Me.CHPropertyName = New System.Windows.Forms.ColumnHeader
        Me.CHPropertyValue = New System.Windows.Forms.ColumnHeader
        Me.StatusBar.BeginInit()
        Me.C1InputPanel1.BeginInit()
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
        Me.C1InputPanel1.Items.Add(Me.GHOptions)
        Me.C1InputPanel1.Items.Add(Me.RBNone)
        Me.C1InputPanel1.Items.Add(Me.RBTooltip)
        Me.C1InputPanel1.Items.Add(Me.RBReport)
        Me.C1InputPanel1.Items.Add(Me.RBBoth)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
        Me.C1InputPanel1.Items.Add(Me.ButtonCheckAll)
        Me.C1InputPanel1.Items.Add(Me.ButtonUncheckall)
        Me.C1InputPanel1.Items.Add(Me.ButtonShowAll)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(492, 83)
        Me.C1InputPanel1.TabIndex = 12
        '
        'GHOptions
        '
        Me.GHOptions.Name = "GHOptions"
        Me.GHOptions.Text = "Options"
        '
        'RBNone
        '
        Me.RBNone.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBNone.Checked = True
        Me.RBNone.Name = "RBNone"
        Me.RBNone.Text = "None"
        '
        'RBTooltip
        '
        Me.RBTooltip.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBTooltip.Name = "RBTooltip"
        Me.RBTooltip.Text = "Show in tooltip"
        '
        'RBReport
        '
        Me.RBReport.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBReport.Name = "RBReport"
        Me.RBReport.Text = "Show in report"
        '
        'RBBoth
        '
        Me.RBBoth.Name = "RBBoth"
        Me.RBBoth.Text = "Both (toolip and report)"
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Width = 400
        '
        'ButtonCheckAll
        '
        Me.ButtonCheckAll.Break = C1.Win.C1InputPanel.BreakType.None
        Me.ButtonCheckAll.Name = "ButtonCheckAll"
        Me.ButtonCheckAll.Text = "Check All"
        '
        'ButtonUncheckall
        '
        Me.ButtonUncheckall.Break = C1.Win.C1InputPanel.BreakType.None
        Me.ButtonUncheckall.Name = "ButtonUncheckall"
        Me.ButtonUncheckall.Text = "Uncheck All"
        '
        'ButtonShowAll
        '
        Me.ButtonShowAll.Name = "ButtonShowAll"
        Me.ButtonShowAll.Text = "Show All Properties"
        '
        'lvMemberProperties
        '
        Me.lvMemberProperties.CheckBoxes = True
        Me.lvMemberProperties.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHPropertyName, Me.CHPropertyValue})
        Me.lvMemberProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMemberProperties.FullRowSelect = True
        Me.lvMemberProperties.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvMemberProperties.Location = New System.Drawing.Point(0, 83)
        Me.lvMemberProperties.Name = "lvMemberProperties"
        Me.lvMemberProperties.Size = New System.Drawing.Size(492, 263)
        Me.lvMemberProperties.TabIndex = 14
        Me.lvMemberProperties.UseCompatibleStateImageBehavior = False
        Me.lvMemberProperties.View = System.Windows.Forms.View.Details
        '
        'CHPropertyName
        '
        Me.CHPropertyName.Text = "Name"
        Me.CHPropertyName.Width = 150
        '
        'CHPropertyValue
        '
        Me.CHPropertyValue.Text = "Value"
        Me.CHPropertyValue.Width = 200
        '
        'FormMemberProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 369)
        Me.ControlBox = False
        Me.Controls.Add(Me.lvMemberProperties)
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormMemberProperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Member Property"
        Me.VisualStyleHolder = CType(5, C1.Win.C1Ribbon.VisualStyle)
        Me.StatusBar.EndInit()
        Me.C1InputPanel1.EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GHOptions As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents RBNone As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBTooltip As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBReport As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBBoth As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents lvMemberProperties As System.Windows.Forms.ListView
    Friend WithEvents CHPropertyName As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHPropertyValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonCheckAll As C1.Win.C1InputPanel.InputButton
    Friend WithEvents ButtonUncheckall As C1.Win.C1InputPanel.InputButton
    Friend WithEvents ButtonShowAll As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
End Class
End Namespace
