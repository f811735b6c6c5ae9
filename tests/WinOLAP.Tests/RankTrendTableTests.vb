' Builds rank trend tables over the sample cube from RSData and checks four things: their grid,
' their per-period values, the rank graph of one row, and an empty current-member grid.
' RunSampleTable is the shared setup. It fills RSData with the measure, the row level and the
' first and last quarter, creates the table, starts its query and pumps messages until the query
' ends. The sample pivot table is used only for its QueryDataSource.
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.OlapParser
Imports Xunit

''' <summary>
''' The rank trend table run over the ADOMD stand-in's sample cube: the product categories ranked by
''' their sales in each quarter of 2023, with each one's latest, greatest, least and average rank;
''' and the graph of the member picked in it.
''' </summary>
Public Class RankTrendTableTests

    ''' <summary>
    ''' Table must be assigned before a grid on this form runs, since RankTrendTable returns
    ''' whatever the field holds at that moment; events are received and dropped.
    ''' </summary>
    Private Class HostForm
        Inherits Form
        Implements Cydalio.Win.OLAP.IRankTrendTableEvents

        Public Table As Cydalio.Win.OLAP.RankTrendTable

        Public Sub OnRankTrendTableEvents(ByRef MySender As Cydalio.Win.OLAP.RankTrendTable, ByVal MyProperty As Cydalio.Win.OLAP.RankTrendTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.IRankTrendTableEvents.OnRankTrendTableEvents
        End Sub

        Public ReadOnly Property RankTrendTable As Cydalio.Win.OLAP.RankTrendTable Implements Cydalio.Win.OLAP.IRankTrendTableEvents.RankTrendTable
            Get
                Return Table
            End Get
        End Property
    End Class

    <Fact>
    Public Sub TheTableRanksTheRowMembersInEachPeriod()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS FROM [Sales]")
            Dim MyData As RSData = Nothing
            ' MyData is passed ByRef, so the RSData filled by RunSampleTable comes back for the
            ' check of its per-period values.
            Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = RunSampleTable(MySample, MyData)

            ' Q1: Bikes 10200, Clothing 150, Accessories 40; Q2 to Q4 Accessories sell more than Clothing.
            Dim MyGrid = Enumerable.Range(0, MyTable.Rows.Count).Select(Function(R) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(C) CStr(MyTable(R, C))))).ToArray()
            ' RelativeRank equals the Q4 rank, MaxRank and MinRank are the largest and smallest
            ' rank numbers, and AverageRank is their mean: Accessories' 3, 2, 2, 2 give 9 / 4 =
            ' 2.25, and Clothing's 2, 3, 3, 3 give 11 / 4 = 2.75.
            Assert.Equal({"Sales Amount|Q1 2023|Q2 2023|Q3 2023|Q4 2023|RelativeRank|MaxRank|MinRank|AverageRank|Oscillation|StabilityRank",
                          "Bikes|1|1|1|1|1|1|1|1|1|0",
                          "Accessories|3|2|2|2|2|3|2|2.25|2|0.5",
                          "Clothing|2|3|3|3|3|3|2|2.75|2|0.5"}, MyGrid)
            ' ActualValue keeps the measure value of each period in Q1 to Q4 order; Q1's 40 is
            ' below Clothing's 150, which gives Accessories rank 3 there.
            Assert.Equal({40.0, 385.0, 110.0, 374.0}, MyData.RSMembers("[Product].[Product].[Category].&[Accessories]").RSTimeMembers.Select(Function(T) T.ActualValue).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TheGraphOfThePickedMemberDrawsItsRanksPeriodByPeriod()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS FROM [Sales]")
            Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = RunSampleTable(MySample, Nothing)
            ' Row 3 is Clothing, after the header row, Bikes and Accessories in the order the
            ' first test checks.
            MyTable.Row = 3
            Dim MyQuery As New Cydalio.Solutions.PivotGraphQuery()
            MyQuery.Caption = "Clothing"
            MyQuery.Type = Cydalio.Solutions.CurrentMemberGraphType.RankData

            ' No wait loop follows ExecuteQuery, so the graph's series must be filled when it
            ' returns.
            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = MyTable.GetPivotGraph(Nothing, MyQuery)
            MyGraph.ExecuteQuery()

            Dim MySeries = MyGraph.ChartGroups(0).ChartData.SeriesList
            Assert.Equal({2.0, 3.0, 3.0, 3.0}, Enumerable.Range(0, 4).Select(Function(I) CDbl(MySeries(0).Y(I))).ToArray())
            Assert.Equal("Clothing", MyGraph.PivotGraphData.Legends(0).Value)
            Assert.Equal({"Q1 2023", "Q2 2023", "Q3 2023", "Q4 2023"}, MyGraph.PivotGraphData.DataLabels.Select(Function(L) L.Value).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TheCurrentMemberGridOfATableWithNoMembersStaysEmpty()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS FROM [Sales]"), MyForm As New HostForm()
            ' The RSData names a measure only, and the table made from it is never run, so the
            ' grid has no members to show.
            Dim MyData As New RSData(MySample.Table.QueryDataSource)
            MyData.MeasureData.Add(New ParserObject(MySample.Table.QueryDataSource.Cube.Measures("[Measures].[Sales Amount]")))
            MyForm.Table = Cydalio.Win.OLAP.AdomdRankTrendTable.CreateInstance(MySample.Table.QueryDataSource, MyData, Cydalio.Solutions.QueryUsageMode.IndividualRankPeriodTrendOfIndividualPerformanceOfBrand)
            Dim MyGrid As Cydalio.Win.OLAP.PowerPanelsGrid = Cydalio.Win.OLAP.AdomdPowerPanelsGrid.CreateInstance(Cydalio.Solutions.PowerPanelsGridType.RankCurrent)
            MyForm.Controls.Add(MyGrid)

            MyGrid.ExecuteQuery()

            Assert.Equal(0, MyGrid.Rows.Count - MyGrid.Rows.Fixed)
        End Using
    End Sub

    ''' <summary>The sales of the product categories, quarter by quarter in 2023, ranked by the table.</summary>
    Friend Shared Function RunSampleTable(ByVal MySample As SamplePivotTable, ByRef MyData As RSData) As Cydalio.Win.OLAP.RankTrendTable
        Dim MyCube As Cydalio.Connectors.Olap.Cube = MySample.Table.QueryDataSource.Cube
        MyData = New RSData(MySample.Table.QueryDataSource)
        MyData.MeasureData.Add(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
        ' Level 1 of the product dimension's first hierarchy is the level whose members the grid
        ' lists as Bikes, Accessories and Clothing.
        MyData.RowData.Add(New ParserObject(MyCube.Dimensions("[Product]").Hierarchies(0).Levels(1)))
        MyData.StartMemberData.Add(New ParserObject(MyCube.MemberFromUniqueName("[Date].[Calendar].[Quarter].&[2023-Q1]")))
        MyData.EndMemberData.Add(New ParserObject(MyCube.MemberFromUniqueName("[Date].[Calendar].[Quarter].&[2023-Q4]")))
        Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = Cydalio.Win.OLAP.AdomdRankTrendTable.CreateInstance(MySample.Table.QueryDataSource, MyData, Cydalio.Solutions.QueryUsageMode.IndividualRankPeriodTrendOfIndividualPerformanceOfBrand)
        MyTable.ExecuteQuery()
        ' ExecuteQuery returns while the query runs; DoEvents lets its completion be handled on
        ' this thread, and after 10 seconds the loop stops and the table is returned as it stands.
        Dim MyWatch As Stopwatch = Stopwatch.StartNew()
        Do While MyTable.IsExecuting AndAlso MyWatch.ElapsedMilliseconds < 10000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return MyTable
    End Function

End Class
