Imports C1.Win.C1Chart
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.Graph

Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph
        Inherits C1.Win.C1Chart.C1Chart

#Region "Set Properties"
#End Region

    End Class
End Namespace
