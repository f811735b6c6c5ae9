Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls

Partial Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGGeneral As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents CVStatusBar As C1.Win.C1Ribbon.C1StatusBar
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
    Friend WithEvents PageCubeObjects As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabBottom As C1.Win.C1Command.C1DockingTab
    Friend WithEvents TPData As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents SPVData As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPTable As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderRow As Cydalio.Win.Controls.CPHeader
    Friend WithEvents MenuSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuExecute As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents SPMdx As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeader1 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents PageFunctions As C1.Win.C1Command.C1DockingTabPage
    Protected Friend WithEvents MdxEditor As Cydalio.Win.Controls.MdxEditor
    Friend WithEvents RBSave As C1.Win.C1Ribbon.RibbonButton
End Class
