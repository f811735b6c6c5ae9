Namespace Win.OLAP.Source
Partial Class DialogCalculatedMemberSimple
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents InputOption6 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption7 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption8 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption9 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption10 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption11 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption12 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption13 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption14 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption15 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption16 As C1.Win.C1InputPanel.InputOption

End Class
End Namespace
