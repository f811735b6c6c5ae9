Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms
Imports System.Drawing

Namespace BIAnalysis.Segmentation

  Partial Public MustInherit Class SegmentationControl
    Inherits SAScrollableControl
    Implements ILocalization, IOlapInfo, IQuery, IColorSchema, ISuperToolTip, INewWindow, ILicense, IQueryHistory, IImageList

#Region "Custom options"
#End Region

#Region "Draw SA"

#End Region

  End Class


End Namespace
