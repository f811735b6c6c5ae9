Option Strict Off
Option Explicit On

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, Cydalio.Win.OLAP.IRankTrendTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IPivotGraph3DEvents, Cydalio.Win.OLAP.IPivotGraphEvents, ISmartPanel, IExplorers, Cydalio.Common.ILicense, IExecuteDocuments, ICurrentObjects, Cydalio.Common.IImageList, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema



End Class
