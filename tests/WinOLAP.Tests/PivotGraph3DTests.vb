Imports Cydalio.Olap.Data
Imports Xunit

''' <summary>
''' The 3D graph the pivot table makes of a measure (GetPivotGraph3D) holds the measure's values as
''' a grid: one row a table row, one column a data column, headed by their captions.
''' </summary>
Public Class PivotGraph3DTests

    <Fact>
    Public Sub TheGraphHoldsTheMeasuresValuesRowByColumn()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyMeasure As New PivotMeasure()
            MyMeasure.Name = "Sales Amount"

            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph3D = MySample.Table.GetPivotGraph3D(New Cydalio.Common.Graph.PivotGraph3DSetting(), MyMeasure)
            MyGraph.ExecuteQuery()

            Dim MyData As PivotGraph3DData = MyGraph.PivotGraph3DData
            Assert.Equal({2, 1}, {MyData.Data.GetLength(0), MyData.Data.GetLength(1)})
            Assert.Equal({53959.0, 41212.0}, {CDbl(MyData.Data.GetValue(1, 1)), CDbl(MyData.Data.GetValue(2, 1))})
            Assert.Equal("Sales Amount", MyData.Legends(0).Value)
            Assert.Equal({"2023", "2024"}, MyData.DataLabels.Select(Function(L) L.Value).ToArray())
            Assert.Contains(MyGraph, MySample.Table.PivotGraphs3D.Cast(Of Cydalio.Win.OLAP.PivotGraph3D)())
        End Using
    End Sub

End Class
