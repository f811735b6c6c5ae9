Partial Class RankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Protected Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RAM As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RBNew As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBOpen As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBSaveAS As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBClose As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGRankMembers As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGStartMember As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGEndMember As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGMeasure As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGFilters As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGExecution As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBExecute As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RTTable As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RibbonGroup2 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents C1StatusBar1 As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CommandDockLeft As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents TPAvailableMembers As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents lvSelectedMembers As System.Windows.Forms.ListView
    Friend WithEvents CHPropertyName As System.Windows.Forms.ColumnHeader
    Friend WithEvents TPCurrentMemberGrid As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents TPDistribution As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TPStatistics As C1.Win.C1Command.C1DockingTabPage
End Class
