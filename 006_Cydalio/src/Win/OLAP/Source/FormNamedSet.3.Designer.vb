Imports C1.Win.C1Ribbon

Namespace Win.OLAP.Source
Partial Class FormNamedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RibbonStatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents TabMdx As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents InputPanel As C1.Win.C1InputPanel.C1InputPanel
End Class
End Namespace
