Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Filter Extensions "
#End Region

End Class
