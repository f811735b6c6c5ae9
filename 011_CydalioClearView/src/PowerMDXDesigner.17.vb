Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Reporting.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP
Imports Cydalio.DBServer
Imports C1.Win.C1Chart

Partial Public Class PowerMDXDesigner
    Inherits C1RibbonForm

    Implements IStatusBar, ISuperToolTip, IDesignOlapReport, IPivotTableEvents, IQueryHistory, ILicense, IImageList, IColorSchema


#Region "Declarations"
#End Region

End Class
