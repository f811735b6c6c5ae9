Partial Class CommentSource
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSButtonInserImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndentNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBulletsAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBulletsRemove As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuUndo As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuRedo As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuCut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuCopy As System.Windows.Forms.ToolStripMenuItem
End Class
