' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
#Region "Imports"


Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports C1.C1Excel

Imports Cydalio.Common.Taskbar
Imports Cydalio.Common
Imports Cydalio.Common.Forms
Imports Cydalio.Common.Crypto
Imports Cydalio.Common.Convertor
Imports Cydalio.Common.Controls
Imports Cydalio.Common.Excel
Imports Cydalio.Common.Xml
Imports Cydalio.Common.Files
Imports Cydalio.Common.Creator
Imports Cydalio.Common.Extension

Imports Cydalio.Solutions
Imports Cydalio.Solutions.Toolbox
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Common
Imports Cydalio.Win.OLAP.API
Imports Cydalio.Win.OLAP.Source.SqlServer

Imports Cydalio.DBServer.SQL.TSQL
Imports Cydalio.Common.Forms.FrmAdvancedFind
Imports Cydalio.Win.OLAP.Forms
Imports Cydalio.Win.OLAP.Olap
Imports Cydalio.Win.OLAP.Source

#End Region

Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements IPivotTableEvents
    Implements IDesignOlapReport
    Implements ISuperToolTip
    Implements IQueryHistory
    Implements IColorSchema
    Implements IImageList

#Region "Variables OlapReportBuilder"
#Region "Ribbon"
#End Region

#Region "StatusBar"
#End Region

#Region "Menu"
#End Region

#Region "Dock"
#End Region

#Region "Tabs"
#End Region

#End Region

End Class
