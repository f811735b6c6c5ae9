Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents,
                ISQLTableEvents,
                ISegmentationControlEvents,
                IStatusBar,
                IRankTrendTableEvents,
                IDistributionAnalysisEvents,
                IDAXTableEvents,
                IPivotGraph3DEvents,
                IPivotGraphEvents,
                ISmartPanel,
                IExplorers,
                ILicense,
                IExecuteDocuments,
                ICurrentObjects,
                IImageList,
                ISuperToolTip,
                ILocalization,
                IColorSchema
#Region " Windows Form Designer generated code "

#End Region

End Class
