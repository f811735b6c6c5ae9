Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.OlapExtensions
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.OlapParser.OlapParser
Imports Cydalio.OlapParser.OlapParser.Utils
Imports Cydalio.Win.OLAP.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.ComponentModel
Partial Public Class AdomdPivotTable
    Inherits PivotTable



End Class
