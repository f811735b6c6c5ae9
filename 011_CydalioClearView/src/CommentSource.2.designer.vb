Partial Class CommentSource
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Protected Friend WithEvents PopupMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RTBComments As Cydalio.ClearView.CPRichTextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BulletsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSButtonLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonMiddle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSButtonBold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonItalic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonUnderline As System.Windows.Forms.ToolStripMenuItem
End Class
