Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents,
    ISQLTableEvents,
    Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents,
    IStatusBar, IRankTrendTableEvents,
    IDistributionAnalysisEvents,
    IDAXTableEvents,
    IPivotGraph3DEvents, IPivotGraphEvents,
    ISmartPanel, IExplorers, Cydalio.Common.ILicense,
    IExecuteDocuments, ICurrentObjects,
    IImageList, ISuperToolTip, ILocalization, IColorSchema




End Class
