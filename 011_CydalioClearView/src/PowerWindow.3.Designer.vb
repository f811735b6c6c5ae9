Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RBBold As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBItalic As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBUnderline As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RibbonSeparator13 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBBackColor As C1.Win.C1Ribbon.RibbonColorPicker
    Friend WithEvents RBForeColor As C1.Win.C1Ribbon.RibbonColorPicker
    Friend WithEvents RGTextEffect As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGBorder As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RMBorders As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RGAlignment As C1.Win.C1Ribbon.RibbonGroup
End Class
