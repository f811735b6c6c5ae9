Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents CPRibbon As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents CVSTatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents SBPanelServer As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelDatabase As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelCube As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents CommandDockLeft As C1.Win.C1Command.C1CommandDock
    Friend WithEvents DockingTabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents RGPivotOptions As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBPivotSwapAxis As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBPivotOptions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock
    Friend WithEvents DockingTabRight As C1.Win.C1Command.C1DockingTab
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents RGPivotDataRowAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotDataColumnAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotDataFilterAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCTAnalysis As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTConditionalAnalysis As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGConditionalSelectedMeasure As C1.Win.C1Ribbon.RibbonGroup

End Class
