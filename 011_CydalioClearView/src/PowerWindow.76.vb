Imports C1.Win.C1Ribbon

Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, ISegmentationControlEvents, _
        IStatusBar, IRankTrendTableEvents, IDistributionAnalysisEvents, _
        IDAXTableEvents, IPivotGraph3DEvents, IPivotGraphEvents, _
        ISmartPanel, IExplorers, _
        ILicense, IExecuteDocuments, ICurrentObjects, _
        IImageList, ISuperToolTip, ILocalization, IColorSchema

End Class
