Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation


Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

#Region " Windows Form Designer generated code "

#End Region

End Class
