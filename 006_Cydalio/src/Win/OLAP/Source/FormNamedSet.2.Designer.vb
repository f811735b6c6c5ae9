Namespace Win.OLAP.Source
Partial Class FormNamedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents CVSTatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CommandDockLeft As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents CPPageDimensions As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents MdxEditor As Cydalio.Win.Controls.MdxEditor
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxMemberName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxParentMember As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonHierarchies As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents InputLabel3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextGroup As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonSelectGroup As C1.Win.C1InputPanel.InputButton
    Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageFunctions As Cydalio.Win.Controls.CPTabPage
End Class
End Namespace
