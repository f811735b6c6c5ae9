' Adds a private ExportToExcel method, taking a C1FlexGrid by reference, to the partial
' AdomdPivotTable class, which inherits PivotTable.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable




    ''' <summary>
    ''' The body is empty, so a call returns without reading or changing the grid.
    ''' </summary>
    Private Sub ExportToExcel(ByRef MySender As C1.Win.C1FlexGrid.C1FlexGrid)
    End Sub

End Class
