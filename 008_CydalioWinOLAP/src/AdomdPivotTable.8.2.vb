Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Drawing

Partial Public Class AdomdPivotTable
    Inherits PivotTable


End Class
