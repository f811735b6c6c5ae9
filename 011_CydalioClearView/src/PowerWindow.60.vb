#If Not cVer = "1.0" Then
#Const cCVer = "2.0"
#End If
Imports cfi = Cydalio.Common.FileIO
Imports Cydalio.Common
Imports Cydalio.Common.Parameters
Imports Cydalio.Common.Errors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.Repositories
Imports Cydalio.Common.Data
Imports Cydalio.Common.Security
Imports Cydalio.Common.Data.IBaseMeasureDataSource
Imports Cydalio.Common.Data.Common
Imports Cydalio.Win.SQL
Imports Cydalio.DBServer
Imports Cydalio.Win.Connection
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapServer.Constants
Imports Cydalio.Win.Controls.Threading
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.Editors
Imports C1.C1Excel
Imports Cydalio.Win.Controls.Ribbon
Imports Cydalio.ReportingServices
Imports Cydalio.Common.Enums.Documents
Imports Cydalio.Common.Themes
Imports DateDiff = Cydalio.Common.Data.Common.DateDiff
Imports Cydalio.Common.Enums.Reports

Partial Public Class PowerWindow
#Region " Windows Form Designer generated code "
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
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
#End Region

#Region " Ribbon Menu "

#End Region


End Class
