<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SnapshotExplorer
   Inherits C1.Win.C1Command.C1DockingTabPage

#Region " Windows Form Designer generated code "

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
         If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
         End If
      Finally
         MyBase.Dispose(disposing)
      End Try
   End Sub

   'This call is required by the Windows Form Designer.
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabMain = New Cydalio.Win.Controls.CPTabControl
        Me.PageAvailableMembers = New Cydalio.Win.Controls.CPTabPage
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.BackColor = System.Drawing.Color.FromArgb(CType(218, Byte), CType(223, Byte), CType(228, Byte))
        Me.TabMain.BoldSelected = True
        Me.TabMain.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Custom
        Me.TabMain.ControlBottomOffset = 0
        Me.TabMain.ControlLeftOffset = 0
        Me.TabMain.ControlRightOffset = 0
        Me.TabMain.ControlTopOffset = 0
        Me.TabMain.CPTabPages.Add(Me.PageAvailableMembers)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.DrawBorder = False
        Me.TabMain.DrawBorderColor = System.Drawing.Color.FromArgb(CType(127, Byte), CType(127, Byte), CType(127, Byte))
        Me.TabMain.DrawSeperator = True
        Me.TabMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabMain.HeaderEndColor = System.Drawing.Color.FromArgb(CType(49, Byte), CType(106, Byte), CType(197, Byte))
        Me.TabMain.HeaderForeColor = System.Drawing.Color.White
        Me.TabMain.HeaderStartColor = System.Drawing.Color.FromArgb(CType(59, Byte), CType(135, Byte), CType(255, Byte))
        Me.TabMain.HideTabs = False
        Me.TabMain.ImageList = Nothing
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Custom
        Me.TabMain.Name = "TabMain"
        Me.TabMain.PositionTop = False
        Me.TabMain.RecordFocus = True
        Me.TabMain.SelectedPageIndex = 0
        Me.TabMain.SelectedTabPage = Me.PageAvailableMembers
        Me.TabMain.ShrinkPagesToFit = True
        Me.TabMain.Size = New System.Drawing.Size(200, 600)
        Me.TabMain.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Outlook
        Me.TabMain.TabAreaColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(239, Byte), CType(242, Byte))
        Me.TabMain.TabBoxInnerColor = System.Drawing.Color.White
        Me.TabMain.TabBoxLineColor = System.Drawing.SystemColors.ControlDark
        Me.TabMain.TabIndex = 0
        Me.TabMain.TabLook = Cydalio.Win.Controls.TabLookEnum.Default
        Me.TabMain.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabMain.TextColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.TabMain.TextInactiveColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        '
        'PageAvailableMembers
        '
        Me.PageAvailableMembers.BackColor = System.Drawing.Color.FromArgb(CType(218, Byte), CType(223, Byte), CType(228, Byte))
        Me.PageAvailableMembers.BackColor1 = System.Drawing.SystemColors.Control
        Me.PageAvailableMembers.BackColor2 = System.Drawing.SystemColors.Control
        Me.PageAvailableMembers.Control = Nothing
        Me.PageAvailableMembers.DrawBounds = New System.Drawing.Rectangle(1, 1, 198, 23)
        Me.PageAvailableMembers.Image = Nothing
        Me.PageAvailableMembers.ImageList = Nothing
        Me.PageAvailableMembers.Location = New System.Drawing.Point(0, 0)
        Me.PageAvailableMembers.Name = "PageAvailableMembers"
        Me.PageAvailableMembers.Selected = True
        Me.PageAvailableMembers.Size = New System.Drawing.Size(198, 575)
        Me.PageAvailableMembers.StartFocus = Nothing
        Me.PageAvailableMembers.TabIndex = 0
        Me.PageAvailableMembers.Title = "Available Members"
        Me.PageAvailableMembers.ToolTip = ""
        '
        'SnapshotExplorer
        '
        Me.Controls.Add(Me.TabMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "SnapshotExplorer"
        Me.Size = New System.Drawing.Size(200, 600)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabMain As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageAvailableMembers As Cydalio.Win.Controls.CPTabPage

#End Region

End Class
