Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Chart3D

Namespace Olap.Data
    Partial Public Class PivotGraph3DData

    End Class

End Namespace
