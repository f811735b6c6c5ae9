Partial Class CommentExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    Private WithEvents MenuUndo As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuRedo As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuCut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuCopy As System.Windows.Forms.ToolStripMenuItem
End Class
