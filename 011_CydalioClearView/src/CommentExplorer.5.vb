Partial Class CommentExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

End Class
