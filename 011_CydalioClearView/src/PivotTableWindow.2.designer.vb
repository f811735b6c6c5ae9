Imports Cydalio.Win.OLAP

Partial Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RGConditionalSelectedMeasure As C1.Win.C1Ribbon.RibbonGroup

#Region "Conditionals Formating SBar_Menu"

    Friend WithEvents RSBConditionalMeasure As C1.Win.C1Ribbon.RibbonSplitButton

#End Region

    Friend WithEvents RGFormat As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RMFormat As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RGHighlight As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBExceptionsAnalysis As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator28 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RMExceptionsEdit As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMExceptionsRemove As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RGDatabars As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBDatabars As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RGIconSets As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBIconSets As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RTSegmentationAnalysis As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSegmentationSelectedMeasure3 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSegementationBasedOn3 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSegementation3View As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTDistributionAnalysis As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGDistributionSelectedMeasure As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGLowArea As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGHighArea As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGReferencePoint As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCTTable As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTStyles As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RTSelectedField As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBPivotStyle As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RGFont As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTFont As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RCBFontNames As C1.Win.C1Ribbon.RibbonFontComboBox
    Friend WithEvents RCBFontSize As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RTFontType As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RTGFontType As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RBBold As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBItalic As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBUnderline As C1.Win.C1Ribbon.RibbonToggleButton
End Class
