#Region " Imports  "

Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Imports Cydalio.Win.OLAP

Imports Cydalio.BIAnalysis.Segmentation

#End Region

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

#Region " Form Designers  "

#End Region

End Class
