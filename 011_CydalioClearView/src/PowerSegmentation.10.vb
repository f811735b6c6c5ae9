Option Explicit On

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Connection
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis

Partial Public Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents
    Implements Cydalio.Common.ISuperToolTip
    Implements IDesignOlapReport, IStatusBar
    Implements ILocalization
    Implements ILicense
    Implements IImageList
    Implements IColorSchema

End Class
