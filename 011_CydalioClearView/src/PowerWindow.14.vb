Option Strict Off
Option Explicit On

Imports Cydalio.BI
Imports Cydalio.DBLibrary
Imports Cydalio.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports System.Data.SqlClient
Imports Cydalio.Win.Connection
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, ISegmentationControlEvents, IStatusBar, IRankTrendTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IPivotGraph3DEvents, _
               IPivotGraphEvents, ISmartPanel, IExplorers, ILicense, IExecuteDocuments, ICurrentObjects, IImageList, ISuperToolTip, ILocalization, IColorSchema


End Class
