Imports Cydalio.Common.Statistics.DataTools
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports PowerPanels.Repositories
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.SQL
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Statistics
Imports Cydalio.BIAnalysis.Component
Imports Cydalio.BIAnalysis.Repositories
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Math
Imports Cydalio.BIAnalysis.Content
Imports Cydalio.Win.Controls.SystemDialogs
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls.Editors

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ILicense, Cydalio.Common.ILocalization, Cydalio.Common.IImageList, Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip
    Implements IExplorers, ISmartPanel, IExecuteDocuments, ICurrentObjects
    Implements Cydalio.Win.OLAP.IPivotGraphEvents, Cydalio.Win.OLAP.IPivotGraph3DEvents, Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.ISQLTableEvents
    Implements IStatusBar

End Class
