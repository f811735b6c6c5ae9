Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.OLAP

Partial Class PivotTableWindow
    Inherits C1RibbonForm

    Friend WithEvents RGHistory As RibbonGroup
    Friend WithEvents RBHistoryFirst As RibbonButton
    Friend WithEvents RBHistoryPrevious As RibbonButton
    Friend WithEvents RBHistoryNext As RibbonButton
    Friend WithEvents RBHistoryLast As RibbonButton
    Friend WithEvents RibbonSeparator1 As RibbonSeparator
    Friend WithEvents RBChangeDataSource As RibbonButton
    Friend WithEvents RGRefresh As RibbonGroup
    Friend WithEvents RBRefresh As RibbonButton
    Friend WithEvents RLAverage As RibbonLabel
    Friend WithEvents RibbonSeparator2 As RibbonSeparator
    Friend WithEvents RLCount As RibbonLabel
    Friend WithEvents RibbonSeparator5 As RibbonSeparator
    Friend WithEvents RLSum As RibbonLabel
    Friend WithEvents RibbonSeparator6 As RibbonSeparator
    Friend WithEvents SPFilters As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents RTOptions As RibbonTab
    Friend WithEvents RGPivotOptionsDisplay As RibbonGroup
    Friend WithEvents RGPivotOptionsShowHide As RibbonGroup
    Friend WithEvents MenuSaveasExcel As RibbonButton
    Friend WithEvents RibbonSeparator8 As RibbonSeparator
    Friend WithEvents RSBFind As RibbonSplitButton
    Friend WithEvents RibbonSeparator9 As RibbonSeparator
    Friend WithEvents SBPanelInfo As RibbonLabel
    Friend WithEvents RibbonGroup1 As RibbonGroup
    Friend WithEvents RGPivotOptionsEditor As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBShowEditor As RibbonButton
    Friend WithEvents RibbonSeparator10 As RibbonSeparator
    Friend WithEvents TabCubeObjects As CPTabControl
    Friend WithEvents PageDimensions As CPTabPage
    Friend WithEvents PageMeasures As CPTabPage
    Friend WithEvents PageSets As CPTabPage

    Friend WithEvents RMExceptionsView As RibbonMenu
    Private WithEvents DistributionExplorer As DistributionExplorer

End Class
