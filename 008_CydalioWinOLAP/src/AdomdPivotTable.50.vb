' Supplies 3D chart data for a pivot measure by handing the measure to either an OLAP-server
' builder or a relational builder, depending on the table's building mode.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Chart
Imports Cydalio.Solutions
Imports Ribbon = C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports C1.Win.C1InputPanel
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Public Overrides Function GetPivotGraphData3D(ByVal MySourceMeasure As Global.Cydalio.Olap.Data.PivotMeasure) As Global.Cydalio.Olap.Data.PivotGraph3DData
        Dim src As QueryUsageMode
        Select Case Me.BuildingMode
            Case Global.Cydalio.Solutions.PivotTableMode.OLAPServer
                Return GetPivotGraphData3DOLAP(MySourceMeasure)
            ' Every building mode other than OLAPServer takes the relational path.
            Case Else
                Return GetPivotGraphData3DRelational(MySourceMeasure)
        End Select
    End Function
End Class
