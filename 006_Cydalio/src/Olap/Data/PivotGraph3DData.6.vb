Imports Cydalio.Common.Graph

Namespace Olap.Data
Partial Public Class PivotGraph3DData

End Class

End Namespace
