Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTableOptions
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

    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents InputPanelGeneral As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents RBDisplaySimple As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBDisplayPivot As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ChkHeaders As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ChkFixedRows As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ChkFixedColumns As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ChkEmptyDataRows As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ChkEmptyDataColumns As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputGroupHeader4 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ChkDistinctMembersRow As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ChkDistinctMembersColumn As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputGroupHeader5 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ChkGenerateRow As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ChkGenerateColumn As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputGroupHeader6 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ChkServerFormatting As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputGroupHeader7 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents chkMergingRows As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents chkMergingColumns As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ChkPlusMinusImages As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents C1SuperTooltip1 As C1.Win.C1SuperTooltip.C1SuperTooltip

    'Note: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage
        Me.InputPanelGeneral = New C1.Win.C1InputPanel.C1InputPanel
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.RBDisplaySimple = New C1.Win.C1InputPanel.InputRadioButton
        Me.RBDisplayPivot = New C1.Win.C1InputPanel.InputRadioButton
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.ChkHeaders = New C1.Win.C1InputPanel.InputCheckBox
        Me.ChkFixedRows = New C1.Win.C1InputPanel.InputCheckBox
        Me.ChkFixedColumns = New C1.Win.C1InputPanel.InputCheckBox
        Me.ChkPlusMinusImages = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputGroupHeader7 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.chkMergingRows = New C1.Win.C1InputPanel.InputCheckBox
        Me.chkMergingColumns = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.ChkEmptyDataRows = New C1.Win.C1InputPanel.InputCheckBox
        Me.ChkEmptyDataColumns = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputGroupHeader4 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.ChkDistinctMembersRow = New C1.Win.C1InputPanel.InputCheckBox
        Me.ChkDistinctMembersColumn = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputGroupHeader5 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.ChkGenerateRow = New C1.Win.C1InputPanel.InputCheckBox
        Me.ChkGenerateColumn = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputGroupHeader6 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.ChkServerFormatting = New C1.Win.C1InputPanel.InputCheckBox
        Me.C1SuperTooltip1 = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTab1.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        CType(Me.InputPanelGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(542, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MainMenu"
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 448)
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
        'C1DockingTab1
        '
        Me.C1DockingTab1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage1)
        Me.C1DockingTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1DockingTab1.Location = New System.Drawing.Point(0, 24)
        Me.C1DockingTab1.Name = "C1DockingTab1"
        Me.C1DockingTab1.Size = New System.Drawing.Size(542, 424)
        Me.C1DockingTab1.TabIndex = 3
        Me.C1DockingTab1.TabsSpacing = 5
        Me.C1DockingTab1.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
        Me.C1DockingTab1.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Silver
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.InputPanelGeneral)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(540, 398)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "General"
        '
        'InputPanelGeneral
        '
        Me.InputPanelGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InputPanelGeneral.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InputPanelGeneral.Items.Add(Me.InputGroupHeader1)
        Me.InputPanelGeneral.Items.Add(Me.RBDisplaySimple)
        Me.InputPanelGeneral.Items.Add(Me.RBDisplayPivot)
        Me.InputPanelGeneral.Items.Add(Me.InputGroupHeader2)
        Me.InputPanelGeneral.Items.Add(Me.ChkHeaders)
        Me.InputPanelGeneral.Items.Add(Me.ChkFixedRows)
        Me.InputPanelGeneral.Items.Add(Me.ChkFixedColumns)
        Me.InputPanelGeneral.Items.Add(Me.ChkPlusMinusImages)
        Me.InputPanelGeneral.Items.Add(Me.InputGroupHeader7)
        Me.InputPanelGeneral.Items.Add(Me.chkMergingRows)
        Me.InputPanelGeneral.Items.Add(Me.chkMergingColumns)
        Me.InputPanelGeneral.Items.Add(Me.InputGroupHeader3)
        Me.InputPanelGeneral.Items.Add(Me.ChkEmptyDataRows)
        Me.InputPanelGeneral.Items.Add(Me.ChkEmptyDataColumns)
        Me.InputPanelGeneral.Items.Add(Me.InputGroupHeader4)
        Me.InputPanelGeneral.Items.Add(Me.ChkDistinctMembersRow)
        Me.InputPanelGeneral.Items.Add(Me.ChkDistinctMembersColumn)
        Me.InputPanelGeneral.Items.Add(Me.InputGroupHeader5)
        Me.InputPanelGeneral.Items.Add(Me.ChkGenerateRow)
        Me.InputPanelGeneral.Items.Add(Me.ChkGenerateColumn)
        Me.InputPanelGeneral.Items.Add(Me.InputGroupHeader6)
        Me.InputPanelGeneral.Items.Add(Me.ChkServerFormatting)
        Me.InputPanelGeneral.Location = New System.Drawing.Point(0, 0)
        Me.InputPanelGeneral.Name = "InputPanelGeneral"
        Me.InputPanelGeneral.Size = New System.Drawing.Size(540, 399)
        Me.InputPanelGeneral.TabIndex = 4
        Me.InputPanelGeneral.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Display"
        '
        'RBDisplaySimple
        '
        Me.RBDisplaySimple.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.RBDisplaySimple.Checked = True
        Me.RBDisplaySimple.Name = "RBDisplaySimple"
        Me.RBDisplaySimple.Text = "Simple"
        '
        'RBDisplayPivot
        '
        Me.RBDisplayPivot.Name = "RBDisplayPivot"
        Me.RBDisplayPivot.Text = "Pivot"
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Show/Hide"
        '
        'ChkHeaders
        '
        Me.ChkHeaders.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.ChkHeaders.Name = "ChkHeaders"
        Me.ChkHeaders.Text = "Headers"
        Me.ChkHeaders.Width = 100
        '
        'ChkFixedRows
        '
        Me.ChkFixedRows.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.ChkFixedRows.Name = "ChkFixedRows"
        Me.ChkFixedRows.Text = "Fixed Rows"
        Me.ChkFixedRows.Width = 100
        '
        'ChkFixedColumns
        '
        Me.ChkFixedColumns.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.ChkFixedColumns.Name = "ChkFixedColumns"
        Me.ChkFixedColumns.Text = "Fixed Columns"
        Me.ChkFixedColumns.Width = 100
        '
        'ChkPlusMinusImages
        '
        Me.ChkPlusMinusImages.Name = "ChkPlusMinusImages"
        Me.ChkPlusMinusImages.Text = "+/- images"
        '
        'InputGroupHeader7
        '
        Me.InputGroupHeader7.Name = "InputGroupHeader7"
        Me.InputGroupHeader7.Text = "Allow merging"
        '
        'chkMergingRows
        '
        Me.chkMergingRows.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.chkMergingRows.Name = "chkMergingRows"
        Me.chkMergingRows.Text = "Rows"
        Me.chkMergingRows.Width = 100
        '
        'chkMergingColumns
        '
        Me.chkMergingColumns.Name = "chkMergingColumns"
        Me.chkMergingColumns.Text = "Columns"
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "Show items with no data on"
        '
        'ChkEmptyDataRows
        '
        Me.ChkEmptyDataRows.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.ChkEmptyDataRows.Name = "ChkEmptyDataRows"
        Me.ChkEmptyDataRows.Text = "Rows"
        Me.ChkEmptyDataRows.Width = 100
        '
        'ChkEmptyDataColumns
        '
        Me.ChkEmptyDataColumns.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.ChkEmptyDataColumns.Name = "ChkEmptyDataColumns"
        Me.ChkEmptyDataColumns.Text = "Columns"
        Me.ChkEmptyDataColumns.Width = 100
        '
        'InputGroupHeader4
        '
        Me.InputGroupHeader4.Name = "InputGroupHeader4"
        Me.InputGroupHeader4.Text = "Show distinct members in"
        '
        'ChkDistinctMembersRow
        '
        Me.ChkDistinctMembersRow.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.ChkDistinctMembersRow.Name = "ChkDistinctMembersRow"
        Me.ChkDistinctMembersRow.Text = "Rows"
        Me.ChkDistinctMembersRow.Width = 100
        '
        'ChkDistinctMembersColumn
        '
        Me.ChkDistinctMembersColumn.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.ChkDistinctMembersColumn.Name = "ChkDistinctMembersColumn"
        Me.ChkDistinctMembersColumn.Text = "Columns"
        Me.ChkDistinctMembersColumn.Width = 100
        '
        'InputGroupHeader5
        '
        Me.InputGroupHeader5.Name = "InputGroupHeader5"
        Me.InputGroupHeader5.Text = "Use Generate function on"
        '
        'ChkGenerateRow
        '
        Me.ChkGenerateRow.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.ChkGenerateRow.Name = "ChkGenerateRow"
        Me.ChkGenerateRow.Text = "Rows"
        Me.ChkGenerateRow.Width = 100
        '
        'ChkGenerateColumn
        '
        Me.ChkGenerateColumn.Name = "ChkGenerateColumn"
        Me.ChkGenerateColumn.Text = "Columns"
        Me.ChkGenerateColumn.Width = 100
        '
        'InputGroupHeader6
        '
        Me.InputGroupHeader6.Name = "InputGroupHeader6"
        Me.InputGroupHeader6.Text = "Server defined formatting"
        '
        'ChkServerFormatting
        '
        Me.ChkServerFormatting.Name = "ChkServerFormatting"
        Me.ChkServerFormatting.Text = "Use server defined formatting for data cells"
        '
        'C1SuperTooltip1
        '
        Me.C1SuperTooltip1.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Silver
        Me.C1SuperTooltip1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        '
        'FormTableOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 471)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1DockingTab1)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "FormTableOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PivotTable Options"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTab1.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        CType(Me.InputPanelGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
