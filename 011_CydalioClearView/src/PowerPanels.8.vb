Imports System.Math

Imports C1.C1Excel
Imports C1.C1Preview
Imports C1.Win.C1Chart

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP.SOURCE
Imports Cydalio.Win.Controls

Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

#Region "Declarations "


#Region "Pivot Panel "


#End Region

#Region "Report Code "

#End Region

#End Region


#Region "Contextual Tabs " '' Code to manage Contextual Tabs '' 

#End Region

End Class
