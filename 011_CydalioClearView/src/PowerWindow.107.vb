Imports Cydalio.Common
Imports Cydalio.ClearView.Power
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports C1.C1Excel
Imports Cydalio.Win.OLAP
Imports Cydalio.ClearView.PowerPanels
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, BIAnalysis.Segmentation.ISegmentationControlEvents,
    IStatusBar, IRankTrendTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IPivotGraph3DEvents, IPivotGraphEvents, ISmartPanel, IExplorers, ILicense, IExecuteDocuments, ICurrentObjects, IImageList, ISuperToolTip, ILocalization, IColorSchema

#Region " Pivot Events "


#End Region

#Region " Set Border Styles "


#End Region

End Class
