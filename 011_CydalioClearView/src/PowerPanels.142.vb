Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, _
                Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, _
                Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region "Designer"

#End Region

End Class
