Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable


End Class
