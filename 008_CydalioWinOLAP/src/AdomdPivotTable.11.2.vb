Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable


End Class
