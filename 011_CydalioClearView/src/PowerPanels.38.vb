Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP
Imports System.Data.SqlClient
Imports Cydalio.Win.OLAP.Source
Imports PowerPanels.Repositories

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, _
            IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents

#Region "2D"


#End Region

End Class
