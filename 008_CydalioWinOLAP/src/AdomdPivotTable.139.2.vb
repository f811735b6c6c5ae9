' Extends the ADOMD pivot table with a lookup that returns a cell object for a given row and
' column, built by the cell type's factory.
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Charts
Imports Cydalio.Connectors

Partial Public Class AdomdPivotTable
    Inherits PivotTable







    Public Function GetPivotCell(ByVal MyRow As Integer, ByVal MyColumn As Integer) As AdomdPivotCell
        ' Passes Me so the cell belongs to this table; row and column are forwarded unchecked.
        Return AdomdPivotCell.CreateInstance(Me, MyRow, MyColumn)
    End Function




End Class
