Imports Cydalio.Common
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.RankStability

    Partial Public Class RSMemberSource
        Inherits System.Windows.Forms.UserControl
        Implements IColorSchema

    End Class
End Namespace
