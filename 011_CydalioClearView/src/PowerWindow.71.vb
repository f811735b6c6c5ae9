Option Strict On
Option Explicit On

Imports Cydalio
Imports Cydalio.Common
Imports Cydalio.Controls
Imports Cydalio.Solutions
Imports Cydalio.Connectors
Imports Cydalio.Connectors.File
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Text
Imports Cydalio.Common.Presentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Drawing.Printing

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, Cydalio.Win.OLAP.IRankTrendTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IPivotGraph3DEvents, Cydalio.Win.OLAP.IPivotGraphEvents, ISmartPanel, IExplorers, Cydalio.Common.ILicense, IExecuteDocuments, ICurrentObjects, Cydalio.Common.IImageList, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema

#Region " Olap Pivot Table Events "

#Region " Menus "











#End Region

#End Region

End Class
