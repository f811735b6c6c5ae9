Imports Cydalio.Common.Graph

Namespace Olap.Data
Partial Public Class PivotGraph3DData
    Inherits PivotGraph3D

End Class

End Namespace
