Imports Cydalio.Win.PivotGrid
Imports Cydalio.Win.Controls
Imports Cydalio.OlapServer.ADOMD
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable


End Class
