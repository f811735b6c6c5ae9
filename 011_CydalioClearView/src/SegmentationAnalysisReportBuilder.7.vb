#Region " Cydalio.ClearView.SegmentationAnalysisReportBuilder "
Partial Public Class SegmentationAnalysisReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm

End Class

#End Region
