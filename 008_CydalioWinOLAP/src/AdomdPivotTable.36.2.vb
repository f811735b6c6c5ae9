Imports Cydalio.Common.Graph
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Xml

Partial Public Class AdomdPivotTable
    Inherits PivotTable




End Class
