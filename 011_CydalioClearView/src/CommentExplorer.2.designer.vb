Partial Class CommentExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.PopupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BulletsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSButtonFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSButtonColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSButtonLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSButtonMiddle = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSButtonRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSButtonBold = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSButtonItalic = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSButtonUnderline = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSButtonInserImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuIndentNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuIndent5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuIndent10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuIndent15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuIndent20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuIndent25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBulletsAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBulletsRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSButtonNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSButtonOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSButtonSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.RTBComments = New Cydalio.ClearView.CPRichTextBox()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PopupMenu
        '
        Me.PopupMenu.Name = "PopupMenu"
        Me.PopupMenu.Size = New System.Drawing.Size(61, 4)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.EditToolStripMenuItem, Me.IndentToolStripMenuItem, Me.BulletsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MainMenu"
        Me.MenuStrip1.Size = New System.Drawing.Size(307, 24)
        Me.MenuStrip1.TabIndex = 9
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MenuFile
        '
        Me.MenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSButtonNew, Me.TSButtonOpen, Me.TSButtonSave})
        Me.MenuFile.Name = "MenuFile"
        Me.MenuFile.Size = New System.Drawing.Size(35, 20)
        Me.MenuFile.Text = "File"
        '
        'TSButtonNew
        '
        Me.TSButtonNew.Name = "TSButtonNew"
        Me.TSButtonNew.Size = New System.Drawing.Size(100, 22)
        Me.TSButtonNew.Text = "New"
        '
        'TSButtonOpen
        '
        Me.TSButtonOpen.Name = "TSButtonOpen"
        Me.TSButtonOpen.Size = New System.Drawing.Size(100, 22)
        Me.TSButtonOpen.Text = "Open"
        '
        'TSButtonSave
        '
        Me.TSButtonSave.Name = "TSButtonSave"
        Me.TSButtonSave.Size = New System.Drawing.Size(100, 22)
        Me.TSButtonSave.Text = "Save"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSButtonFont, Me.TSButtonColor, Me.ToolStripSeparator1, Me.TSButtonLeft, Me.TSButtonMiddle, Me.TSButtonRight, Me.ToolStripSeparator2, Me.TSButtonBold, Me.TSButtonItalic, Me.TSButtonUnderline, Me.ToolStripSeparator3, Me.TSButtonInserImage})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'TSButtonFont
        '
        Me.TSButtonFont.Name = "TSButtonFont"
        Me.TSButtonFont.Size = New System.Drawing.Size(148, 22)
        Me.TSButtonFont.Text = "Font..."
        '
        'TSButtonColor
        '
        Me.TSButtonColor.Name = "TSButtonColor"
        Me.TSButtonColor.Size = New System.Drawing.Size(148, 22)
        Me.TSButtonColor.Text = "Color..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(145, 6)
        '
        'TSButtonLeft
        '
        Me.TSButtonLeft.Name = "TSButtonLeft"
        Me.TSButtonLeft.Size = New System.Drawing.Size(148, 22)
        Me.TSButtonLeft.Text = "Left"
        '
        'TSButtonMiddle
        '
        Me.TSButtonMiddle.Name = "TSButtonMiddle"
        Me.TSButtonMiddle.Size = New System.Drawing.Size(148, 22)
        Me.TSButtonMiddle.Text = "Middle"
        '
        'TSButtonRight
        '
        Me.TSButtonRight.Name = "TSButtonRight"
        Me.TSButtonRight.Size = New System.Drawing.Size(148, 22)
        Me.TSButtonRight.Text = "Right"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(145, 6)
        '
        'TSButtonBold
        '
        Me.TSButtonBold.Name = "TSButtonBold"
        Me.TSButtonBold.Size = New System.Drawing.Size(148, 22)
        Me.TSButtonBold.Text = "Bold"
        '
        'TSButtonItalic
        '
        Me.TSButtonItalic.Name = "TSButtonItalic"
        Me.TSButtonItalic.Size = New System.Drawing.Size(148, 22)
        Me.TSButtonItalic.Text = "Italic"
        '
        'TSButtonUnderline
        '
        Me.TSButtonUnderline.Name = "TSButtonUnderline"
        Me.TSButtonUnderline.Size = New System.Drawing.Size(148, 22)
        Me.TSButtonUnderline.Text = "Underline"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(145, 6)
        '
        'TSButtonInserImage
        '
        Me.TSButtonInserImage.Name = "TSButtonInserImage"
        Me.TSButtonInserImage.Size = New System.Drawing.Size(148, 22)
        Me.TSButtonInserImage.Text = "Insert Image..."
        '
        'IndentToolStripMenuItem
        '
        Me.IndentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuIndentNone, Me.MenuIndent5, Me.MenuIndent10, Me.MenuIndent15, Me.MenuIndent20, Me.MenuIndent25})
        Me.IndentToolStripMenuItem.Name = "IndentToolStripMenuItem"
        Me.IndentToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.IndentToolStripMenuItem.Text = "Indent"
        '
        'MenuIndentNone
        '
        Me.MenuIndentNone.Name = "MenuIndentNone"
        Me.MenuIndentNone.Size = New System.Drawing.Size(118, 22)
        Me.MenuIndentNone.Text = "None"
        '
        'MenuIndent5
        '
        Me.MenuIndent5.Name = "MenuIndent5"
        Me.MenuIndent5.Size = New System.Drawing.Size(118, 22)
        Me.MenuIndent5.Text = "5 points"
        '
        'MenuIndent10
        '
        Me.MenuIndent10.Name = "MenuIndent10"
        Me.MenuIndent10.Size = New System.Drawing.Size(118, 22)
        Me.MenuIndent10.Text = "10 points"
        '
        'MenuIndent15
        '
        Me.MenuIndent15.Name = "MenuIndent15"
        Me.MenuIndent15.Size = New System.Drawing.Size(118, 22)
        Me.MenuIndent15.Text = "15 points"
        '
        'MenuIndent20
        '
        Me.MenuIndent20.Name = "MenuIndent20"
        Me.MenuIndent20.Size = New System.Drawing.Size(118, 22)
        Me.MenuIndent20.Text = "20 points"
        '
        'MenuIndent25
        '
        Me.MenuIndent25.Name = "MenuIndent25"
        Me.MenuIndent25.Size = New System.Drawing.Size(118, 22)
        Me.MenuIndent25.Text = "25 points"
        '
        'BulletsToolStripMenuItem
        '
        Me.BulletsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBulletsAdd, Me.MenuBulletsRemove})
        Me.BulletsToolStripMenuItem.Name = "BulletsToolStripMenuItem"
        Me.BulletsToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.BulletsToolStripMenuItem.Text = "Bullets"
        '
        'MenuBulletsAdd
        '
        Me.MenuBulletsAdd.Name = "MenuBulletsAdd"
        Me.MenuBulletsAdd.Size = New System.Drawing.Size(113, 22)
        Me.MenuBulletsAdd.Text = "Add"
        '
        'MenuBulletsRemove
        '
        Me.MenuBulletsRemove.Name = "MenuBulletsRemove"
        Me.MenuBulletsRemove.Size = New System.Drawing.Size(113, 22)
        Me.MenuBulletsRemove.Text = "Remove"
        '
        'RTBComments
        '
        Me.RTBComments.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RTBComments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTBComments.Location = New System.Drawing.Point(0, 24)
        Me.RTBComments.Name = "RTBComments"
        Me.RTBComments.Size = New System.Drawing.Size(307, 176)
        Me.RTBComments.TabIndex = 10
        Me.RTBComments.Text = ""
        '
        'CommentExplorer
        '
        Me.Controls.Add(Me.RTBComments)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "DCCommentExplorer"
        Me.Size = New System.Drawing.Size(307, 200)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Private WithEvents RTBComments As CPRichTextBox
End Class
