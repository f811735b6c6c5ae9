Option Strict Off
Option Explicit On
Imports C1.Win
Imports C1.Win.C1Ribbon
Imports Cydalio
Imports Cydalio.Win
Imports Cydalio.Common
Imports Cydalio.Win.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Common.Crypto.String
Imports Cydalio.Common.Crypto.Numeric
Imports Cydalio.Common.Crypto.Communication
Imports Cydalio.OlapServer
Imports Cydalio.SQLServer
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls.FindAndReplace
Imports Cydalio.Win.Controls.[Global]
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.TOTDictionaryEditors
Imports Cydalio.Win.Security
Imports Cydalio.Olap
Imports Cydalio.Olap.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Excel
Imports Cydalio.Olap.IDWS
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Repositories
Imports PowerPanels.Repositories
Imports PowerPanels.Repositories.Common
Imports PowerPanels.Repositories.ClientMenu
Imports Lormetro.Client.net2.Common.ClientSpec
Imports Lormetro.Core.net2.General
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Input
Imports C1.Win.C1Report
Imports C1.Win.C1Command
Imports C1.C1Report
Imports C1.C1Excel

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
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
    Implements ISegmentationControlEvents



End Class
