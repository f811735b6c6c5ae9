' Declares the ribbon toggle buttons for 3D chart projection views on a ribbon form that also
' handles OLAP, DAX, SQL, rank-trend, distribution and segmentation events.
Imports System.Windows.Forms


Imports C1.Win.C1Command
Imports C1.Win.C1Input

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, _
        Cydalio.Win.OLAP.IDistributionAnalysisEvents, _
        Cydalio.Win.OLAP.IDAXTableEvents, _
        Cydalio.Win.OLAP.IRankTrendTableEvents, _
        IPowerPanel, _
        Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, _
        Cydalio.Win.OLAP.ISQLTableEvents

#Region " 3D Chart Projection Tab Initialization "

    ''' <summary>
    ''' Seven buttons: a default view plus Neg and Pos 2D variants for each of the XY, XZ and YZ
    ''' planes. They are declared without New, so each stays Nothing until assigned.
    ''' </summary>
    Private RBGraph3DViewDefault, RBGraph3DViewXY_2D_Neg, RBGraph3DViewXY_2D_Pos, _
        RBGraph3DViewXZ_2D_Neg, RBGraph3DViewXZ_2D_Pos, RBGraph3DViewYZ_2D_Neg, _
        RBGraph3DViewYZ_2D_Pos As C1.Win.C1Ribbon.RibbonToggleButton

#End Region

End Class
