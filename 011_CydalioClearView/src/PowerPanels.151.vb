Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.SharedComponents
Imports Cydalio.Server
Imports Cydalio.Connectors
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Input
Imports System.Drawing.Drawing2D


Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements ISegmentationControlEvents
    Implements ISQLTableEvents


#Region " Declarations "
#End Region


End Class
