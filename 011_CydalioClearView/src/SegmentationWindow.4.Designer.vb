Imports Cydalio.Win.Controls

Partial Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Public WithEvents CommandDockLeft As C1.Win.C1Command.C1CommandDock
    Public WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Public WithEvents SPCubeObjects As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Public WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Public WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Public WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
    Public WithEvents CommandDockBottom As C1.Win.C1Command.C1CommandDock
    Public WithEvents TabBottom As C1.Win.C1Command.C1DockingTab
    Public WithEvents TPData As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents SPVData As Cydalio.Win.Controls.SmartPanelViewer
    Public WithEvents SPRowData As Cydalio.Win.Controls.SmartPanel
    Public WithEvents HeaderRow As Cydalio.Win.Controls.CPHeader
    Public WithEvents SPMeasureData As Cydalio.Win.Controls.SmartPanel
    Public WithEvents CPHeaderMeasure As Cydalio.Win.Controls.CPHeader
    Public WithEvents SPFilterData As Cydalio.Win.Controls.SmartPanel
    Public WithEvents CPHeaderFilter As Cydalio.Win.Controls.CPHeader
    Public WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Public WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents SPTable As Cydalio.Win.Controls.SmartPanel
    Public WithEvents HeaderSegAnalysis As Cydalio.Win.Controls.CPHeader
    Public WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock
    Public WithEvents DockingTabRight As C1.Win.C1Command.C1DockingTab

End Class
