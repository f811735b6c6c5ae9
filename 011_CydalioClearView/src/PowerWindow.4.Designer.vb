Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Friend WithEvents RGTableStyles As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotInsertFunctions As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBInsertFunctionsTop As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBInsertFunctionsBottom As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator58 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBInsertFunctionsLeft As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBInsertFunctionsRight As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RGPivotDataGeneral As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGHistory As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBHistoryFirst As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryPrevious As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryNext As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryLast As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBChangeDataSource As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RLAverage As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RLCount As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RLSum As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RTOptions As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGPivotOptionsDisplay As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotOptionsShowHide As C1.Win.C1Ribbon.RibbonGroup
End Class
