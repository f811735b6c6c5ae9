Imports Cydalio.Olap.Data
Imports Xunit

''' <summary>
''' The graph the pivot table makes of its measures (GetPivotGraph, as a report sheet asks for it)
''' draws one series for each row, with one point for each data column holding the measures.
''' </summary>
Public Class PivotGraphTests

    <Fact>
    Public Sub TheGraphOfAMeasureDrawsARowAsASeries()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyMeasure As New PivotMeasure()
            MyMeasure.Name = "Sales Amount"
            Dim MyMeasures As New PivotMeasures()
            MyMeasures.Add(MyMeasure)

            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = MySample.Table.GetPivotGraph(Nothing, MyMeasures, New PivotMeasures())
            MyGraph.ExecuteQuery()

            Dim MySeries = MyGraph.ChartGroups(0).ChartData.SeriesList
            Assert.Equal(2, MySeries.Count)
            Assert.Equal({53959.0, 41212.0}, {CDbl(MySeries(0).Y(0)), CDbl(MySeries(1).Y(0))})
            Assert.Equal({"2023", "2024"}, MyGraph.PivotGraphData.Legends.Select(Function(L) L.Value).ToArray())
            Assert.Equal("Sales Amount", MyGraph.PivotGraphData.DataLabels(0).Value)
        End Using
    End Sub

End Class
