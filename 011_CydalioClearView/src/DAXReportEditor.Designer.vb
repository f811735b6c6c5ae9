Partial Class DAXReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RibbonTab1 As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RibbonGroup1 As C1.Win.C1Ribbon.RibbonGroup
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
    Friend WithEvents SPVData As Win.Controls.SmartPanelViewer
    Friend WithEvents SPTable As Win.Controls.SmartPanel
    Friend WithEvents CPHeaderRow As Win.Controls.CPHeader
    Friend WithEvents RBSaveAS As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuExecute As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents SPMdx As Win.Controls.SmartPanel
    Friend WithEvents CPHeader1 As Win.Controls.CPHeader
    Friend WithEvents SPFunctions As C1.Win.C1Command.C1DockingTabPage
    Protected Friend WithEvents MdxEditor As Win.Controls.MdxEditor
    Friend WithEvents RBSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents TabCubeObjects As Win.Controls.CPTabControl
    Friend WithEvents PageDimensions As Win.Controls.CPTabPage
    Friend WithEvents PageMeasures As Win.Controls.CPTabPage
    Friend WithEvents PageSets As Win.Controls.CPTabPage
    Friend WithEvents RGMeasureGroup As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCBMeasureGroup As C1.Win.C1Ribbon.RibbonComboBox
End Class
