<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CVMultiReport

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Me.TabPagePopupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuCloseAllExceptMe = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuChangeOrientation = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuRename = New System.Windows.Forms.ToolStripMenuItem
        Me.TabMain = New C1.Win.C1Command.C1DockingTab
        Me.TabPagePopupMenu.SuspendLayout()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabPagePopupMenu
        '
        Me.TabPagePopupMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabPagePopupMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSave, Me.MenuSaveAs, Me.ToolStripSeparator2, Me.MenuClose, Me.MenuCloseAllExceptMe, Me.ToolStripSeparator1, Me.MenuChangeOrientation, Me.ToolStripSeparator4, Me.MenuRename})
        Me.TabPagePopupMenu.Name = "PopupMenu"
        Me.TabPagePopupMenu.Size = New System.Drawing.Size(169, 176)
        '
        'MenuSave
        '
        Me.MenuSave.Name = "MenuSave"
        Me.MenuSave.Size = New System.Drawing.Size(168, 22)
        Me.MenuSave.Text = "Save"
        '
        'MenuSaveAs
        '
        Me.MenuSaveAs.Name = "MenuSaveAs"
        Me.MenuSaveAs.Size = New System.Drawing.Size(168, 22)
        Me.MenuSaveAs.Text = "Save As..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(175, 6)
        '
        'MenuClose
        '
        Me.MenuClose.Name = "MenuClose"
        Me.MenuClose.Size = New System.Drawing.Size(168, 22)
        Me.MenuClose.Text = "Close"
        '
        'MenuCloseAllExceptMe
        '
        Me.MenuCloseAllExceptMe.Name = "MenuCloseAllExceptMe"
        Me.MenuCloseAllExceptMe.Size = New System.Drawing.Size(168, 22)
        Me.MenuCloseAllExceptMe.Text = "Close All But This"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(175, 6)
        '
        'MenuChangeOrientation
        '
        Me.MenuChangeOrientation.Name = "MenuChangeOrientation"
        Me.MenuChangeOrientation.Size = New System.Drawing.Size(168, 22)
        Me.MenuChangeOrientation.Text = "Change Orientation"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(175, 6)
        '
        'MenuRename
        '
        Me.MenuRename.Name = "MenuRename"
        Me.MenuRename.Size = New System.Drawing.Size(168, 22)
        Me.MenuRename.Text = "Rename..."
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabMain.CanMoveTabs = True
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.KeepClosedPages = False
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.SelectedTabBold = True
        Me.TabMain.ShowSingleTab = False
        Me.TabMain.ShowTabList = True
        Me.TabMain.Size = New System.Drawing.Size(662, 493)
        Me.TabMain.TabAreaSpacing = 0
        Me.TabMain.TabIndex = 1
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.CanCloseTabs = True
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        Me.TabMain.VisualStyleBase = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'CVMultiReport
        '
        Me.ClientSize = New System.Drawing.Size(662, 493)
        Me.Controls.Add(Me.TabMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "CVMultiReport"
        Me.Text = "Pivot Table Source"
        Me.TabPagePopupMenu.ResumeLayout(False)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Protected Friend WithEvents MenuSave As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents MenuChangeOrientation As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents MenuRename As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents MenuClose As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents MenuCloseAllExceptMe As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents MenuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents TabPagePopupMenu As System.Windows.Forms.ContextMenuStrip
    Public WithEvents TabMain As C1.Win.C1Command.C1DockingTab
End Class
