' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Partial Class SegmentationAnalysisReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.ClearView.IStatusBar, Cydalio.ClearView.IDesignOlapReport, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema, Cydalio.Common.IImageList

    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGGeneral As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents CVSTatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents SBPanelServer As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelDatabase As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelCube As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton

    Friend WithEvents CommandDockLeft As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents SPCubeObjects As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents CommandDockBottom As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabBottom As C1.Win.C1Command.C1DockingTab
    Friend WithEvents TPData As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    'Data Viewer
    Friend WithEvents SPVData As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPRowData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderRow As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPMeasureData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderMeasure As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPFilterData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderFilter As Cydalio.Win.Controls.CPHeader
    Friend WithEvents RGClear As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents MenuClear As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents MenuClearAll As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuClearRowData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuClearMeasureData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuClearFilterData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuClearRowFunctions As C1.Win.C1Ribbon.RibbonButton
End Class
