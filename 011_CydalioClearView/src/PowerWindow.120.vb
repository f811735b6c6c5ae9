Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Exports
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.List
Imports Cydalio.Win.OLAP.Controls.List
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.Layout
Imports Cydalio.Win.Connection
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Distribution
Imports Cydalio.Win.OLAP.Distribution
Imports Cydalio.Reporting
Imports Cydalio.Reporting.Controls
Imports Cydalio.AI
Imports Cydalio.Win.OLAP.Web
Imports System.Security
Imports System.DirectoryServices
Imports System.Security.Authentication
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.MDX
Imports Cydalio.Win.OLAP.Filter
Imports Cydalio.Solutions
Imports C1.Win.C1Report
Imports Cydalio.Win.OLAP.DAX
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, Cydalio.Win.OLAP.IRankTrendTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IPivotGraph3DEvents, Cydalio.Win.OLAP.IPivotGraphEvents, ISmartPanel, IExplorers, Cydalio.Common.ILicense, IExecuteDocuments, ICurrentObjects, Cydalio.Common.IImageList, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema

    'Pivot Ribbon
    'Snap shot 

    'Segmentation analysis

    'Pivot table 

    'C1Status Bar

    'Command Docks
End Class
