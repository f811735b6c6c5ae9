Imports Cydalio.Win.OLAP
Imports C1.Win.C1Chart3D
Imports Cydalio.Common

Namespace Olap.Data

  Partial Public Class PivotGraph3DData

  End Class

End Namespace
