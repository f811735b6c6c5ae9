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

    Public Sub PrepareGraph(ByVal Mygraph As PivotGraph)
        Mygraph.Name = "Himmo"
        Mygraph.Caption = Mygraph.Name
        Mygraph.UniqueName = "Himmo"
        ' A fresh instance replaces any earlier graph data before it is rebuilt from the
        ' segments.
        Mygraph.PivotGraphData = PivotGraphData.CreateInstance
        Mygraph.PivotGraphData.PrepareGraphData(Mygraph.XSegment, Mygraph.YSegment)

        Me.PrepareMultiGraph(Mygraph)
    End Sub






    Public Function GetPivotCell(ByVal MyRow As Integer, ByVal MyColumn As Integer) As AdomdPivotCell
        Return AdomdPivotCell.CreateInstance(Me, MyRow, MyColumn)
    End Function




End Class
