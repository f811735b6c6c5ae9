#Region "Imports"
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Common
Imports Cydalio.Common
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Connection
Imports Cydalio.OLAPServer
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Common
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.SQL
Imports Cydalio.Win
Imports System.DirectoryServices
Imports C1.C1Excel
Imports C1.Win.C1Chart
Imports System.Drawing.Drawing2D
#End Region
Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema



End Class
