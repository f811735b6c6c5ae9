Imports Cydalio.Common
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.LanguageInterface
Imports Cydalio.DBServer

Partial Public Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, IPivotTableEvents, ISuperToolTip, ILicense, IColorSchema, IImageList

End Class
