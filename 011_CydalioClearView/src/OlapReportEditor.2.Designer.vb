Partial Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RGMeasureGroup As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGFont As C1.Win.C1Ribbon.RibbonGroup

    Friend WithEvents RCBMeasureGroup As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RTFont As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTFontType As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RCBFontNames As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RCBFontSize As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RTGFontType As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RBBold As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBItalic As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBUnderline As C1.Win.C1Ribbon.RibbonButton

End Class
