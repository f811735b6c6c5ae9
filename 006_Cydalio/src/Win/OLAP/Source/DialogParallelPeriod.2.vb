' Lays out the dialog's controls: a read-only member box with a change button, a generate
' checkbox, a periods grid with add, remove and clear buttons, and a read-only aggregate name,
' with OK disabled at start.
Imports Cydalio.Solutions.Query
Imports Cydalio.Solutions.OLAP
Imports Cydalio.Solutions.OLAP.Hierarchy
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Solutions.Data
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.txtMember = New C1.Win.C1InputPanel.InputTextBox
        Me.ButtonChange = New C1.Win.C1InputPanel.InputButton
        Me.chkUseGenerate = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.HostFlexGrid1 = New HostFlexGrid
        Me.LabelAddFilter = New C1.Win.C1InputPanel.InputButton
        Me.LabelRemoveFilter = New C1.Win.C1InputPanel.InputButton
        Me.LabelClearAllFilters = New C1.Win.C1InputPanel.InputButton
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.txtAggregateName = New C1.Win.C1InputPanel.InputTextBox
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.StatusBar.Size = New System.Drawing.Size(547, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.ToolTip = "Help"
        '
        'ButtonOK
        '
        Me.ButtonOK.Enabled = False
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.ToolTip = "Accept"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.ToolTip = "Cancel"
        '
        'C1InputPanel1
        '
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader1)
        Me.C1InputPanel1.Items.Add(Me.txtMember)
        Me.C1InputPanel1.Items.Add(Me.ButtonChange)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator2)
        Me.C1InputPanel1.Items.Add(Me.chkUseGenerate)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader2)
        Me.C1InputPanel1.Items.Add(Me.HostFlexGrid1)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
        Me.C1InputPanel1.Items.Add(Me.LabelAddFilter)
        Me.C1InputPanel1.Items.Add(Me.LabelRemoveFilter)
        Me.C1InputPanel1.Items.Add(Me.LabelClearAllFilters)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader3)
        Me.C1InputPanel1.Items.Add(Me.txtAggregateName)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(547, 346)
        Me.C1InputPanel1.TabIndex = 1
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Selected member"
        '
        'txtMember
        '
        Me.txtMember.BreakType = C1.Win.C1InputPanel.BreakType.None
        Me.txtMember.Name = "txtMember"
        Me.txtMember.ReadOnly = True
        Me.txtMember.Width = 400
        '
        'ButtonChange
        '
        Me.ButtonChange.Name = "ButtonChange"
        Me.ButtonChange.Text = "Change..."
        '
        'chkUseGenerate
        '
        Me.chkUseGenerate.Name = "chkUseGenerate"
        Me.chkUseGenerate.Text = "Use generate"
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Periods"
        '
        'HostFlexGrid1
        '
        Me.HostFlexGrid1.BackColor = System.Drawing.SystemColors.Window
        Me.HostFlexGrid1.Height = 150
        Me.HostFlexGrid1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HostFlexGrid1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HostFlexGrid1.Name = "HostFlexGrid1"
        Me.HostFlexGrid1.Width = 528
        '
        'LabelAddFilter
        '
        Me.LabelAddFilter.BreakType = C1.Win.C1InputPanel.BreakType.None
        Me.LabelAddFilter.Name = "LabelAddFilter"
        Me.LabelAddFilter.Text = "Add"
        Me.LabelAddFilter.Width = 60
        '
        'LabelRemoveFilter
        '
        Me.LabelRemoveFilter.BreakType = C1.Win.C1InputPanel.BreakType.None
        Me.LabelRemoveFilter.Name = "LabelRemoveFilter"
        Me.LabelRemoveFilter.Text = "Remove"
        Me.LabelRemoveFilter.Width = 60
        '
        'LabelClearAllFilters
        '
        Me.LabelClearAllFilters.Name = "LabelClearAllFilters"
        Me.LabelClearAllFilters.Text = "Clear all"
        Me.LabelClearAllFilters.Width = 60
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Width = 500
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "Aggregate name"
        '
        'txtAggregateName
        '
        Me.txtAggregateName.Name = "txtAggregateName"
        Me.txtAggregateName.ReadOnly = True
        Me.txtAggregateName.Width = 500
        '
        'InputSeparator2
        '
        Me.InputSeparator2.Name = "InputSeparator2"
        Me.InputSeparator2.Width = 500
        '
        'DialogParallelPeriod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 369)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormDialogParallelPeriod"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parallel Period"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    ''' <summary>
    ''' Declared WithEvents so Handles clauses can bind to the grid's events.
    ''' </summary>
    Friend WithEvents HostFlexGrid1 As HostFlexGrid

End Class 'DialogParallelPeriod
End Namespace
