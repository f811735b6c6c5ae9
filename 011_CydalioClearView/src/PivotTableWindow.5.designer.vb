' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Partial Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization, IStatusBar, Cydalio.Common.ISuperToolTip, Cydalio.Common.IImageList


    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGHome As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents MenuSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CVSTatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelServer As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelDatabase As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelCube As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents CommandDockLeft As C1.Win.C1Command.C1CommandDock
    Friend WithEvents DockingTabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents SPCubeObjects As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents CommandDockBottom As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabBottom As C1.Win.C1Command.C1DockingTab
    Friend WithEvents TPMDX As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents SPTable As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeader1 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock
    Friend WithEvents DockingTabRight As C1.Win.C1Command.C1DockingTab
End Class
