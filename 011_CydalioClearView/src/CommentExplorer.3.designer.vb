Partial Class CommentExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    Protected Friend WithEvents PopupMenu As System.Windows.Forms.ContextMenuStrip

End Class
