Imports C1.Win.C1Command
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
    Implements Cydalio.Win.OLAP.IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema

    Friend WithEvents RMGraphTypeArea As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents GraphType2DOthers As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphAxisTitle As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphLegends As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphDataLabels As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphHeader As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphFooter As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RibbonSeparator47 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RTBGraph2DHeader As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RTBGraph2DFooter As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RMGraphAxes As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RMGraphGridLines As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBGraphReset As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator24 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBGraphSelectedArea As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBGraphDataSeries As C1.Win.C1Ribbon.RibbonButton
End Class
