Partial Public Class PowerSQLEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RCBFontNames As C1.Win.C1Ribbon.RibbonFontComboBox
    Friend WithEvents RCBFontSize As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RTFontType As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RTGFontType As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RBBold As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBItalic As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBUnderline As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RGShow As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents chkLineNumbers As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents chkEolMarkers As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents chkMatchingBracket As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents RibbonSeparator10 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents chkIconbar As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents RGClipboard As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBPaste As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBCut As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBCopy As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RTEdit As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGEdit As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBUndo As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBRedo As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator9 As C1.Win.C1Ribbon.RibbonSeparator
End Class
