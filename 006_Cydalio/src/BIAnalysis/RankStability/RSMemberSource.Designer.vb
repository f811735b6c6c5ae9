Namespace BIAnalysis.RankStability
Partial Class RSMemberSource
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents CPGraph As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents CPData As C1.Win.C1Command.C1DockingTabPage
    Protected Friend WithEvents Graph2DCurrent As C1.Win.C1Chart.C1Chart
    Protected Friend WithEvents GridCurrent As Cydalio.Win.OLAP.RSCurrentMemberGrid
End Class
End Namespace
