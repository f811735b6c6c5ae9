Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.SQL
Imports System.Text.RegularExpressions
Imports C1.C1Report
Imports System.Data.OleDb
Imports Cydalio.BIAnalysis
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports PowerPanels.Repositories

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region "REPORT TAB-1"

#End Region

#Region "CLEARVIEW CONTROL GROUP"



#End Region

#Region "PIVOT OPTIONS GROUP"
#End Region

End Class
