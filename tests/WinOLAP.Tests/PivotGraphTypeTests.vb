Imports Cydalio.Common.Graph
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart
Imports Xunit

''' <summary>
''' The chart type a pivot graph draws follows its Graph2dType: horizontal bars invert the chart area, a
''' 100 percent type stacks to 100 percent, also when the graph's data loads again, lines draw an XY plot,
''' an exploded doughnut a pie with a hole and its slices pushed out.
''' </summary>
Public Class PivotGraphTypeTests

    <Fact>
    Public Sub TheGraphDrawsTheChartTypeOfItsGraph2dType()
        Using MyForm As New CurrentMemberGraphTests.HostForm(), MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyMeasures As New PivotMeasures()
            MyMeasures.Add(New PivotMeasure() With {.Name = "Quantity"})
            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = MySample.Table.GetPivotGraph(New PivotGraphSetting(), MyMeasures, New PivotMeasures())
            MyForm.Controls.Add(MyGraph)
            MyGraph.ExecuteQuery()
            Dim MyGroup As ChartGroup = MyGraph.ChartGroups.Group0
            Assert.NotEmpty(MyGroup.ChartData.SeriesList)

            MyGraph.Graph2dType = Graph2dType.Bar100Percent
            Assert.Equal(Chart2DTypeEnum.Bar, MyGroup.ChartType)
            Assert.True(MyGraph.ChartArea.Inverted)
            Assert.True(MyGroup.Stacked AndAlso MyGroup.Is100Percent)
            ' The graph's data loading again keeps the type's stacking.
            MyGraph.ExecuteQuery()
            Assert.True(MyGroup.Stacked AndAlso MyGroup.Is100Percent AndAlso MyGraph.ChartArea.Inverted)

            MyGraph.Graph2dType = Graph2dType.LineClusteredMarker
            Assert.Equal(Chart2DTypeEnum.XYPlot, MyGroup.ChartType)
            Assert.False(MyGraph.ChartArea.Inverted OrElse MyGroup.Stacked OrElse MyGroup.Is100Percent)

            MyGraph.Graph2dType = Graph2dType.Doughnut2DExploded
            Assert.Equal(Chart2DTypeEnum.Pie, MyGroup.ChartType)
            Assert.Equal(30, MyGroup.Pie.InnerRadius)
            Assert.All(MyGroup.ChartData.SeriesList, Sub(s) Assert.Equal(30, s.Offset))
        End Using
    End Sub

End Class
