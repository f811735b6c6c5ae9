Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RibbonSeparator8 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBFind As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator9 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelInfo As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RGPivotOptionsEditor As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBShowEditor As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMExceptionsView As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RCTSparkline As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RibbonTab1 As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSparklinePivotTable As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSparklineType As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotDataView As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBCubeExplorer As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator56 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBFilterExplorer As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RGPivotDataSubcube As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents DockingTabFill As C1.Win.C1Command.C1DockingTab
    Friend WithEvents RGCurrentReport As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBNewWindow As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RLNewWindow As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RBNewWindowActivePanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewWindowActiveSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewWindowActiveReport As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSCurrentReport1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBRefresh As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RLRefresh As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RBRefreshDocument As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBRefreshSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBRefreshPanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSCurrentReport2 As C1.Win.C1Ribbon.RibbonSeparator
End Class
