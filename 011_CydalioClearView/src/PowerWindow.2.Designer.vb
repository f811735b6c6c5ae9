Imports C1.C1Excel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Lormetro.SQL
Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports Cydalio.ReportingServices
Imports PowerPanels.Repositories
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis
Imports Cydalio
Imports Cydalio.Win.OLAP.Source
Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Friend WithEvents RSBConditionalMeasure As C1.Win.C1Ribbon.RibbonSplitButton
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
    Friend WithEvents RGSelectedField As RibbonGroup
    Friend WithEvents RSBPivotStyle As RibbonSplitButton
    Friend WithEvents RGFont As RibbonGroup
    Friend WithEvents RTFont As RibbonToolBar
    Friend WithEvents RCBFontNames As RibbonFontComboBox
    Friend WithEvents RTFontType As RibbonToolBar
    Friend WithEvents RTGFontType As RibbonToggleGroup
End Class
