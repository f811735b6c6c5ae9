Partial Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RibbonSeparator13 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBBackColor As C1.Win.C1Ribbon.RibbonColorPicker
    Friend WithEvents RBForeColor As C1.Win.C1Ribbon.RibbonColorPicker
    Friend WithEvents RGTextEffect As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTBTextEffectFlat As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBTextEffectInset As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBTextEffectRaised As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RGBorder As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RMBorders As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RGAlignment As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTBAlignVertical As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RibbonToggleGroup1 As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBTop As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBMiddle As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBAlignHorizontal As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RibbonToggleGroup2 As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBNear As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBCenter As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFar As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RGTableStyles As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotInsertFunctions As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBInsertFunctionsTop As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBInsertFunctionsBottom As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator58 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBInsertFunctionsLeft As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RSBInsertFunctionsRight As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RCTPivot As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTData As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSwapAxis As C1.Win.C1Ribbon.RibbonGroup
End Class
