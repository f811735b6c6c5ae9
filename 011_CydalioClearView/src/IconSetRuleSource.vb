' Lays out one icon-set rule row as a user control: one docked input panel holds, left to right,
' an icon split button, a lower-bound operator (>= or >), a numeric box, an upper-bound operator
' (<= or <), a second numeric box and a Percent/Number selector. The operator and type choices are
' buttons nested inside their split buttons rather than panel items.
Imports Cydalio.Olap.Data

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class IconSetRuleSource
    Inherits System.Windows.Forms.UserControl

    Private mvarRule As IconSetsRuleEnum
    Private mvarInitialised As Boolean
    Private mvarIconSetFormattingRule As IconSetFormattingRule
    Private mvarDialogFormatting As DialogIconSetRules
    ''' <summary>
    ''' Like the other Boolean fields, this starts False until assigned.
    ''' </summary>
    Private mvarFirstPass As Boolean

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base Dispose still runs if disposing the components throws.
        Try
            ' Disposing is False on the finalizer path, so owned components are released only on
            ' an explicit Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.IconSetImage = New C1.Win.C1InputPanel.InputSplitButton
        Me.RuleLowOperator = New C1.Win.C1InputPanel.InputSplitButton
        Me.btnGreaterThanorEqual = New C1.Win.C1InputPanel.InputButton
        Me.btnGreaterThan = New C1.Win.C1InputPanel.InputButton
        Me.RuleValue1 = New C1.Win.C1InputPanel.InputNumericBox
        Me.RuleHighOperator = New C1.Win.C1InputPanel.InputSplitButton
        Me.btnLessThanorEqual = New C1.Win.C1InputPanel.InputButton
        Me.btnLessThan = New C1.Win.C1InputPanel.InputButton
        Me.RuleValue2 = New C1.Win.C1InputPanel.InputNumericBox
        Me.RuleType = New C1.Win.C1InputPanel.InputSplitButton
        Me.btnPercent = New C1.Win.C1InputPanel.InputButton
        Me.btnNumber = New C1.Win.C1InputPanel.InputButton
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1InputPanel1
        '
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1InputPanel1.InputItems.Add(Me.IconSetImage)
        Me.C1InputPanel1.InputItems.Add(Me.RuleLowOperator)
        Me.C1InputPanel1.InputItems.Add(Me.RuleValue1)
        Me.C1InputPanel1.InputItems.Add(Me.RuleHighOperator)
        Me.C1InputPanel1.InputItems.Add(Me.RuleValue2)
        Me.C1InputPanel1.InputItems.Add(Me.RuleType)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(463, 30)
        Me.C1InputPanel1.TabIndex = 4
        Me.C1InputPanel1.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
        '
        'IconSetImage
        '
        Me.IconSetImage.BreakType = C1.Win.C1InputPanel.BreakType.Column
        Me.IconSetImage.Name = "IconSetImage"
        Me.IconSetImage.Text = "Icon"
        '
        'RuleLowOperator
        '
        Me.RuleLowOperator.BreakType = C1.Win.C1InputPanel.BreakType.Column
        Me.RuleLowOperator.Items.Add(Me.btnGreaterThanorEqual)
        Me.RuleLowOperator.Items.Add(Me.btnGreaterThan)
        Me.RuleLowOperator.Name = "RuleLowOperator"
        Me.RuleLowOperator.Text = ">="
        '
        'btnGreaterThanorEqual
        '
        Me.btnGreaterThanorEqual.Name = "btnGreaterThanorEqual"
        Me.btnGreaterThanorEqual.Text = ">="
        '
        'btnGreaterThan
        '
        Me.btnGreaterThan.Name = "btnGreaterThan"
        Me.btnGreaterThan.Text = ">"
        '
        'RuleValue1
        '
        Me.RuleValue1.BreakType = C1.Win.C1InputPanel.BreakType.Column
        Me.RuleValue1.Name = "RuleValue1"
        Me.RuleValue1.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'RuleHighOperator
        '
        Me.RuleHighOperator.BreakType = C1.Win.C1InputPanel.BreakType.Column
        Me.RuleHighOperator.Items.Add(Me.btnLessThanorEqual)
        Me.RuleHighOperator.Items.Add(Me.btnLessThan)
        Me.RuleHighOperator.Name = "RuleHighOperator"
        Me.RuleHighOperator.Text = "<="
        '
        'btnLessThanorEqual
        '
        Me.btnLessThanorEqual.Name = "btnLessThanorEqual"
        Me.btnLessThanorEqual.Text = "<="
        '
        'btnLessThan
        '
        Me.btnLessThan.Name = "btnLessThan"
        Me.btnLessThan.Text = "<"
        '
        'RuleValue2
        '
        Me.RuleValue2.BreakType = C1.Win.C1InputPanel.BreakType.Column
        Me.RuleValue2.Name = "RuleValue2"
        Me.RuleValue2.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'RuleType
        '
        Me.RuleType.Items.Add(Me.btnPercent)
        Me.RuleType.Items.Add(Me.btnNumber)
        Me.RuleType.Name = "RuleType"
        Me.RuleType.Text = "Percent"
        '
        'btnPercent
        '
        Me.btnPercent.Name = "btnPercent"
        Me.btnPercent.Text = "Percent"
        '
        'btnNumber
        '
        Me.btnNumber.Name = "btnNumber"
        Me.btnNumber.Text = "Number"
        '
        'IconSetRuleSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "IconSetRuleSource"
        Me.Size = New System.Drawing.Size(463, 30)
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents IconSetImage As C1.Win.C1InputPanel.InputSplitButton
    Friend WithEvents RuleLowOperator As C1.Win.C1InputPanel.InputSplitButton
    ''' <summary>
    ''' Both value boxes start at 80, since Decimal bits {80,0,0,0} mean 80 with scale zero.
    ''' </summary>
    Friend WithEvents RuleValue1 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents RuleHighOperator As C1.Win.C1InputPanel.InputSplitButton
    Friend WithEvents RuleValue2 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents RuleType As C1.Win.C1InputPanel.InputSplitButton
    Friend WithEvents btnGreaterThanorEqual As C1.Win.C1InputPanel.InputButton
    Friend WithEvents btnGreaterThan As C1.Win.C1InputPanel.InputButton
    Friend WithEvents btnLessThanorEqual As C1.Win.C1InputPanel.InputButton
    Friend WithEvents btnLessThan As C1.Win.C1InputPanel.InputButton
    Friend WithEvents btnPercent As C1.Win.C1InputPanel.InputButton
    Friend WithEvents btnNumber As C1.Win.C1InputPanel.InputButton

End Class
