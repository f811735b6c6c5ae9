Imports System.Data.SqlClient
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL

Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls.CSharp


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents

End Class
