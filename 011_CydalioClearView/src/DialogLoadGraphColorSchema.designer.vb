<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogLoadGraphColorSchema
  Inherits C1.Win.C1Ribbon.C1RibbonForm

  'Form overrides dispose to clean up the component list.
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

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogLoadGraphColorSchema))
    Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
    Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
    Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
    Me.ButtonDelete = New C1.Win.C1Ribbon.RibbonButton
    Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
    Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
    Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
    Me.lvSelectedMembers = New System.Windows.Forms.ListView
    Me.CHPropertyName = New System.Windows.Forms.ColumnHeader
    Me.StatusBar.BeginInit()
    Me.SuspendLayout()
    '
    'StatusBar
    '
    Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
    Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
    Me.StatusBar.LeftPaneItems.Add(Me.ButtonDelete)
    Me.StatusBar.Location = New System.Drawing.Point(0, 286)
    Me.StatusBar.Name = "StatusBar"
    Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
    Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
    Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
    Me.StatusBar.Size = New System.Drawing.Size(440, 23)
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
    'ButtonDelete
    '
    Me.ButtonDelete.Enabled = False
    Me.ButtonDelete.Name = "ButtonDelete"
    Me.ButtonDelete.SmallImage = CType(resources.GetObject("ButtonDelete.SmallImage"), System.Drawing.Image)
    Me.ButtonDelete.Text = "Delete"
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
    'lvSelectedMembers
    '
    Me.lvSelectedMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.lvSelectedMembers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHPropertyName})
    Me.lvSelectedMembers.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvSelectedMembers.FullRowSelect = True
    Me.lvSelectedMembers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
    Me.lvSelectedMembers.Location = New System.Drawing.Point(0, 0)
    Me.lvSelectedMembers.MultiSelect = False
    Me.lvSelectedMembers.Name = "lvSelectedMembers"
    Me.lvSelectedMembers.Size = New System.Drawing.Size(440, 286)
    Me.lvSelectedMembers.TabIndex = 18
    Me.lvSelectedMembers.UseCompatibleStateImageBehavior = False
    Me.lvSelectedMembers.View = System.Windows.Forms.View.Details
    '
    'CHPropertyName
    '
    Me.CHPropertyName.Text = "Name"
    Me.CHPropertyName.Width = 345
    '
    'DialogLoadGraphColorSchema
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackgroundColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(440, 309)
    Me.ControlBox = False
    Me.Controls.Add(Me.lvSelectedMembers)
    Me.Controls.Add(Me.StatusBar)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Name = "DialogLoadGraphColorSchema"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Available graph color schemas"
    Me.StatusBar.EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
  Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
  Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
  Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
  Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
  Friend WithEvents lvSelectedMembers As System.Windows.Forms.ListView
  Friend WithEvents CHPropertyName As System.Windows.Forms.ColumnHeader
  Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
  Friend WithEvents ButtonDelete As C1.Win.C1Ribbon.RibbonButton
End Class
