Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Lormetro.Core
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Olap

Partial Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RibbonTab1 As C1.Win.C1Ribbon.RibbonTab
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
    Friend WithEvents SPCubeObjects As C1.Win.C1Command.C1DockingTabPage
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
    Friend WithEvents SPFunctions As C1.Win.C1Command.C1DockingTabPage
    Protected Friend WithEvents MdxEditor As Cydalio.Win.Controls.MdxEditor
    Friend WithEvents RBSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
End Class
