Partial Class PowerSQLEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RNMGoto As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents RGFindReplace As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonToolBar1 As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents txtFind As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RibbonSeparator71 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBFind As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator11 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents chkMatchWord As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents chkMatchCase As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents RibbonToolBar2 As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents txtReplace As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RibbonSeparator8 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBReplace As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBReplaceAll As C1.Win.C1Ribbon.RibbonButton
End Class
