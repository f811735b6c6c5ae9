Imports Cydalio.Olap.Data
Imports Xunit

''' <summary>
''' The 3D graph the pivot table makes of a measure (GetPivotGraph3D) holds the measure's values as
''' a grid: one row a data column, one column a table row, headed by their captions.
''' </summary>
Public Class PivotGraph3DTests

    <Fact>
    Public Sub TheGraphHoldsTheMeasuresValuesColumnByRow()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyMeasure As New PivotMeasure()
            MyMeasure.Name = "Sales Amount"

            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph3D = MySample.Table.GetPivotGraph3D(New Cydalio.Common.Graph.PivotGraph3DSetting(), MyMeasure)
            MyGraph.ExecuteQuery()

            Dim MyData As PivotGraph3DData = MyGraph.PivotGraph3DData
            Assert.Equal({1, 2}, {MyData.Data.GetLength(0), MyData.Data.GetLength(1)})
            Assert.Equal({53959.0, 41212.0}, {CDbl(MyData.Data.GetValue(1, 1)), CDbl(MyData.Data.GetValue(1, 2))})
            Assert.Equal({"2023", "2024"}, MyData.Legends.Select(Function(L) L.Value).ToArray())
            Assert.Equal("Sales Amount", MyData.DataLabels(0).Value)
            Assert.Contains(MyGraph, MySample.Table.PivotGraphs3D.Cast(Of Cydalio.Win.OLAP.PivotGraph3D)())
        End Using
    End Sub

End Class
