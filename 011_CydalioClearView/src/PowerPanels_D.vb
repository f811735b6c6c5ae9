Imports C1.C1Excel
Imports C1.Win.C1Input

Imports Cydalio.Common

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region "Components"

#End Region


#Region "Methods"
#Region "IPivotTable"

#End Region

#End Region

#Region "Properties"

#End Region
End Class
