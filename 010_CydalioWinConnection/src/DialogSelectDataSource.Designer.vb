<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSelectDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Dialog overrides dispose to clean up the component list.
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.RBNew = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.ToolBar = New System.Windows.Forms.ToolStrip
        Me.ButtonNew = New System.Windows.Forms.ToolStripButton
        Me.lvSelectDataSource = New System.Windows.Forms.ListView
        Me.CHDataSource = New System.Windows.Forms.ColumnHeader
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.RBOlapDataSource = New C1.Win.C1Ribbon.RibbonButton
        Me.RBSQLDataSource = New C1.Win.C1Ribbon.RibbonButton
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.StatusBar.LeftPaneItems.Add(Me.RBNew)
        Me.StatusBar.Location = New System.Drawing.Point(0, 346)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(522, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Text = "Help"
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'RBNew
        '
        Me.RBNew.Items.Add(Me.RBOlapDataSource)
        Me.RBNew.Items.Add(Me.RBSQLDataSource)
        Me.RBNew.Name = "RBNew"
        Me.RBNew.Text = "New"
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
        'ToolBar
        '
        Me.ToolBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonNew})
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Size = New System.Drawing.Size(522, 25)
        Me.ToolBar.TabIndex = 18
        Me.ToolBar.Text = "ToolStrip1"
        Me.ToolBar.Visible = False
        '
        'ButtonNew
        '
        Me.ButtonNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonNew.Name = "ButtonNew"
        Me.ButtonNew.Size = New System.Drawing.Size(44, 22)
        Me.ButtonNew.Text = "New..."
        Me.ButtonNew.ToolTipText = "Create new datasource..."
        '
        'lvSelectDataSource
        '
        Me.lvSelectDataSource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSelectDataSource.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHDataSource})
        Me.lvSelectDataSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSelectDataSource.FullRowSelect = True
        Me.lvSelectDataSource.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSelectDataSource.Location = New System.Drawing.Point(0, 0)
        Me.lvSelectDataSource.Name = "lvSelectDataSource"
        Me.lvSelectDataSource.Size = New System.Drawing.Size(522, 346)
        Me.lvSelectDataSource.TabIndex = 19
        Me.lvSelectDataSource.UseCompatibleStateImageBehavior = False
        '
        'CHDataSource
        '
        Me.CHDataSource.Width = 500
        '
        'ImageList16
        '
        Me.ImageList16.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList16.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        '
        'RBOlapDataSource
        '
        Me.RBOlapDataSource.Name = "RBOlapDataSource"
        Me.RBOlapDataSource.Text = "Olap DataSource"
        '
        'RBSQLDataSource
        '
        Me.RBSQLDataSource.Name = "RBSQLDataSource"
        Me.RBSQLDataSource.Text = "SQL DataSource"
        '
        'DialogSelectDataSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 369)
        Me.ControlBox = False
        Me.Controls.Add(Me.lvSelectDataSource)
        Me.Controls.Add(Me.ToolBar)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogSelectDataSource"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select DataSource"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolBar.ResumeLayout(False)
        Me.ToolBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents lvSelectDataSource As System.Windows.Forms.ListView
    Friend WithEvents CHDataSource As System.Windows.Forms.ColumnHeader
    Public WithEvents ImageList16 As System.Windows.Forms.ImageList
    Friend WithEvents ButtonNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBNew As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBOlapDataSource As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBSQLDataSource As C1.Win.C1Ribbon.RibbonButton

End Class
