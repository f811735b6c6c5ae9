Imports Cydalio.Win.OLAP
Imports System.Data.SqlClient
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Connection
Imports C1.Win.C1Chart
Imports PowerPanels
Imports PowerPanels.PanelObject
Imports PowerPanels.DimsDictionary
Imports Cydalio.Common
Imports Cydalio.Common.Dictionary

Partial Class PowerSQLEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Protected Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RAM As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGDatabase As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBSelectedDB As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents MenuExecute As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CVStatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1CommandDock1 As C1.Win.C1Command.C1CommandDock
    Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents PanelDimensions As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1CommandDock2 As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabResults As C1.Win.C1Command.C1DockingTab
    Friend WithEvents SPEditor As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CpHeader1 As Cydalio.Win.Controls.CPHeader
    Protected Friend WithEvents MdxEditor As Cydalio.Win.Controls.MdxEditor
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents TPSqlResults As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents SPResults As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CpHeader2 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelServer As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelDatabase As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents RGGeneral As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGFont As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTFont As C1.Win.C1Ribbon.RibbonToolBar
End Class
