Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Cydalio.Common

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

Partial Public Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Common.ISuperToolTip
    Implements IDesignOlapReport
    Implements IStatusBar
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.IColorSchema


End Class
