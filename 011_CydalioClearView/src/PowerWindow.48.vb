Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports C1.Win.C1Chart3D

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar, IRankTrendTableEvents
    Implements IDistributionAnalysisEvents, IDAXTableEvents
    Implements IPivotGraph3DEvents, IPivotGraphEvents, ISmartPanel
    Implements IExplorers, ILicense, IExecuteDocuments, ICurrentObjects
    Implements IImageList, ISuperToolTip, ILocalization, IColorSchema

#Region "Private events"

#Region " Graphs3D "
#End Region

#End Region

End Class
