Option Strict On
Option Explicit On

Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Olap.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Grid
Imports Cydalio.Solutions
Imports System.Drawing



Namespace BIAnalysis.Segmentation

    ' this part includes drawing function called by the inherited class.

    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl
        Implements ILocalization
        Implements IOlapInfo, IQuery
        Implements IColorSchema
        Implements ISuperToolTip
        Implements INewWindow
        Implements ILicense
        Implements IQueryHistory
        Implements IImageList

#Region "Variables"


#End Region

#Region "Viewing Function Call Backs"

#Region "Drawing Functions"

#End Region

#End Region

    End Class

End Namespace
