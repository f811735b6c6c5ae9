Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.OlapParser
Imports Cydalio.Common.Collections
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable





End Class
