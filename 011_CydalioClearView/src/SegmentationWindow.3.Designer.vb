Partial Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Ribbon"
    Friend WithEvents MenuExecute As C1.Win.C1Ribbon.RibbonButton
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents SBSeperator1 As C1.Win.C1Ribbon.RibbonSeparator
    '----------------------------------------------------------------------------------------------

    Friend WithEvents RGFilters As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSettings As C1.Win.C1Ribbon.RibbonGroup

    Friend WithEvents RCTAnalysis As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTSegmentation As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSegmentationSelectedMeasure3 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSegementationBasedOn3 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSegementation3View As C1.Win.C1Ribbon.RibbonGroup


    Friend WithEvents RGMeasureGroup As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCBMeasureGroup As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RGGraph As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBSegmentationAnalysisGraphSegments As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBSegmentationAnalysisGraphPareto As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGConnectTo As C1.Win.C1Ribbon.RibbonGroup

#End Region

    Public Property Languages As Cydalio.Common.Constants.LanguageEnum

End Class
