Partial Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents RGMeasureGroup As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCBMeasureGroup As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RGFont As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTFont As C1.Win.C1Ribbon.RibbonToolBar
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
End Class
