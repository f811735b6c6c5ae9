Option Explicit On

Imports C1.C1Excel
Imports Cydalio.OlapServer
Imports Cydalio.ClearView.Design
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls

Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.ClearView.IDesignOlapReport
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense
    Implements ILocalization

End Class
