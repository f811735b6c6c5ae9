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

    <Fact>
    Public Sub TheValueAxisOfAGraphOfNegativeValuesReachesUpToZero()
        Using MySample As New SamplePivotTable("WITH MEMBER [Measures].[Loss] AS -[Measures].[Sales Amount] SELECT {[Measures].[Loss]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyMeasure As New PivotMeasure()
            MyMeasure.Name = "Loss"
            Dim MyMeasures As New PivotMeasures()
            MyMeasures.Add(MyMeasure)

            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = MySample.Table.GetPivotGraph(Nothing, MyMeasures, New PivotMeasures())
            MyGraph.ExecuteQuery()
            MyGraph.Graph2dType = Cydalio.Common.Graph.Graph2dType.LineClustered

            ' Every value is below zero (-53959 and -41212): the axis the type sets runs from below the lowest to zero.
            Assert.Equal(-41212.0, CDbl(MyGraph.ChartGroups(0).ChartData.SeriesList(1).Y(0)))
            Assert.Equal(0.0, MyGraph.AxisY.Max)
            Assert.True(MyGraph.AxisY.Min <= -53959.0)

            ' The graph's own reading of the highest cell (FindAxisYMaxValue) tops at zero too, not below -41212.
            GetType(Cydalio.Win.OLAP.PivotGraph).GetMethod("FindAxisYMaxValue", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyGraph, Nothing)
            Assert.Equal(0.0, MyGraph.PivotGraphData.MaxY)
        End Using
    End Sub

End Class
