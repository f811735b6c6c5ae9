<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSelectGraphMeasures
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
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
        Me.components = New System.ComponentModel.Container
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.SPSecondary = New Cydalio.Win.Controls.SmartPanel
        Me.CpHeader2 = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.lvSelectedMembers2 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.SPPrimary = New Cydalio.Win.Controls.SmartPanel
        Me.CpHeader1 = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.lvSelectedMembers = New System.Windows.Forms.ListView
        Me.CHPropertyName = New System.Windows.Forms.ColumnHeader
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPSecondary.SuspendLayout()
        Me.SPPrimary.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 344)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(457, 23)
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
        'SPSecondary
        '
        Me.SPSecondary.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPSecondary.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.ClearViewStyle
        Me.SPSecondary.ControlBottomOffset = 0
        Me.SPSecondary.ControlLeftOffset = 0
        Me.SPSecondary.ControlRightOffset = 0
        Me.SPSecondary.Controls.Add(Me.lvSelectedMembers2)
        Me.SPSecondary.ControlTopOffset = 0
        Me.SPSecondary.CPHeaders.Add(Me.CpHeader2)
        Me.SPSecondary.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SPSecondary.DrawBorder = False
        Me.SPSecondary.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPSecondary.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPSecondary.IsActive = True
        Me.SPSecondary.Lag = 0
        Me.SPSecondary.Location = New System.Drawing.Point(0, 174)
        Me.SPSecondary.Name = "SPSecondary"
        Me.SPSecondary.OperationText = ""
        Me.SPSecondary.PanelID = "_88AF4B2-7864-45F9-954E-567E45E4D33"
        Me.SPSecondary.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPSecondary.ShowHeaders = True
        Me.SPSecondary.ShowToolTips = False
        Me.SPSecondary.Size = New System.Drawing.Size(457, 170)
        Me.SPSecondary.SmartPanelViewer = Nothing
        Me.SPSecondary.TabIndex = 2
        '
        'CpHeader2
        '
        Me.CpHeader2.BackColor1 = System.Drawing.SystemColors.Control
        Me.CpHeader2.BackColor2 = System.Drawing.SystemColors.Control
        Me.CpHeader2.DrawBounds = New System.Drawing.Rectangle(0, 0, 457, 21)
        Me.CpHeader2.ExtraText = ""
        Me.CpHeader2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.CpHeader2.ForeColor = System.Drawing.Color.Black
        Me.CpHeader2.Image = Nothing
        Me.CpHeader2.ImageList = Nothing
        Me.CpHeader2.ImagePositionLeft = True
        Me.CpHeader2.Indent = 5
        Me.CpHeader2.ShowBusy = False
        Me.CpHeader2.ShowError = False
        Me.CpHeader2.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.ClearViewStyle
        Me.CpHeader2.Tag = Nothing
        Me.CpHeader2.Text = "Secondary Vertical Axis"
        Me.CpHeader2.ToolTip = ""
        '
        'lvSelectedMembers2
        '
        Me.lvSelectedMembers2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSelectedMembers2.CheckBoxes = True
        Me.lvSelectedMembers2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvSelectedMembers2.FullRowSelect = True
        Me.lvSelectedMembers2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSelectedMembers2.Location = New System.Drawing.Point(0, 21)
        Me.lvSelectedMembers2.MultiSelect = False
        Me.lvSelectedMembers2.Name = "lvSelectedMembers2"
        Me.lvSelectedMembers2.Size = New System.Drawing.Size(457, 149)
        Me.lvSelectedMembers2.TabIndex = 23
        Me.lvSelectedMembers2.UseCompatibleStateImageBehavior = False
        Me.lvSelectedMembers2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 100
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 170)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(457, 4)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'SPPrimary
        '
        Me.SPPrimary.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPPrimary.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.ClearViewStyle
        Me.SPPrimary.ControlBottomOffset = 0
        Me.SPPrimary.ControlLeftOffset = 0
        Me.SPPrimary.ControlRightOffset = 0
        Me.SPPrimary.Controls.Add(Me.lvSelectedMembers)
        Me.SPPrimary.ControlTopOffset = 0
        Me.SPPrimary.CPHeaders.Add(Me.CpHeader1)
        Me.SPPrimary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPPrimary.DrawBorder = False
        Me.SPPrimary.DrawBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPPrimary.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPPrimary.IsActive = True
        Me.SPPrimary.Lag = 0
        Me.SPPrimary.Location = New System.Drawing.Point(0, 0)
        Me.SPPrimary.Name = "SPPrimary"
        Me.SPPrimary.OperationText = ""
        Me.SPPrimary.PanelID = "_891156B-3067-44A8-A9D1-536BD7406E2"
        Me.SPPrimary.PanelPercent = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPPrimary.ShowHeaders = True
        Me.SPPrimary.ShowToolTips = False
        Me.SPPrimary.Size = New System.Drawing.Size(457, 170)
        Me.SPPrimary.SmartPanelViewer = Nothing
        Me.SPPrimary.TabIndex = 4
        '
        'CpHeader1
        '
        Me.CpHeader1.BackColor1 = System.Drawing.SystemColors.Control
        Me.CpHeader1.BackColor2 = System.Drawing.SystemColors.Control
        Me.CpHeader1.DrawBounds = New System.Drawing.Rectangle(0, 0, 457, 21)
        Me.CpHeader1.ExtraText = ""
        Me.CpHeader1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.CpHeader1.ForeColor = System.Drawing.Color.Black
        Me.CpHeader1.Image = Nothing
        Me.CpHeader1.ImageList = Nothing
        Me.CpHeader1.ImagePositionLeft = True
        Me.CpHeader1.Indent = 5
        Me.CpHeader1.ShowBusy = False
        Me.CpHeader1.ShowError = False
        Me.CpHeader1.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.ClearViewStyle
        Me.CpHeader1.Tag = Nothing
        Me.CpHeader1.Text = "Primary Vertical Axis"
        Me.CpHeader1.ToolTip = ""
        '
        'lvSelectedMembers
        '
        Me.lvSelectedMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSelectedMembers.CheckBoxes = True
        Me.lvSelectedMembers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHPropertyName})
        Me.lvSelectedMembers.FullRowSelect = True
        Me.lvSelectedMembers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSelectedMembers.Location = New System.Drawing.Point(0, 21)
        Me.lvSelectedMembers.MultiSelect = False
        Me.lvSelectedMembers.Name = "lvSelectedMembers"
        Me.lvSelectedMembers.Size = New System.Drawing.Size(457, 149)
        Me.lvSelectedMembers.TabIndex = 18
        Me.lvSelectedMembers.UseCompatibleStateImageBehavior = False
        Me.lvSelectedMembers.View = System.Windows.Forms.View.Details
        '
        'CHPropertyName
        '
        Me.CHPropertyName.Text = "Name"
        Me.CHPropertyName.Width = 100
        '
        'DialogSelectGraphMeasures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(457, 367)
        Me.ControlBox = False
        Me.Controls.Add(Me.SPPrimary)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.SPSecondary)
        Me.Controls.Add(Me.StatusBar)
        Me.Name = "DialogSelectGraphMeasures"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select..."
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Black
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPSecondary.ResumeLayout(False)
        Me.SPPrimary.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents SPSecondary As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents SPPrimary As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CpHeader1 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CpHeader2 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents lvSelectedMembers As System.Windows.Forms.ListView
    Friend WithEvents CHPropertyName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvSelectedMembers2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader


End Class
