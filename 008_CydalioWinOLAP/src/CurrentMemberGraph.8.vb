' Builds chart data and series for a member's time members in two views, then sets up the toolbar
' buttons. InitialiseRankTrend stores each time member's Rank in one row of Graph.Data and plots
' it as one series in the first chart group. InitialiseTrendRank stores RelativeRank in Graph.Data
' and Rank in Graph.Data2, then plots them in group 0 and in group 1 as an XY plot. Both call
' InitialiseUndefined first and stop on a null member or an empty time-member list. Each then
' allocates, fills, takes the counts from the array bounds, fills field values, adds a legend and
' builds the series, in that order.
Imports Cydalio.Common
Imports C1.Win.C1Chart
Imports Cydalio.OlapServer
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

#Region "Initialise Methods"

    ''' <summary>
    ''' The two early exits come before the Try block, so on a null member or no time members the
    ''' button set-up at the end is skipped too.
    ''' </summary>
    Public Overrides Sub InitialiseRankTrend(ByRef MyCurrentMember As IRSMember, ByRef MyMeasure As Measure)
        '  Initialise Rank Trend
        Dim j As Integer
        Dim DataColumn As Integer
        Dim DataCount As Integer
        Dim DataRow As Integer
        Dim i As Integer
        Dim RankDatum As IRSTimeMember
        Dim SeriesNo As Integer
        Dim mySeries As ChartDataSeries
        Dim PointNo As Integer
        Dim DataIndex As Integer

        InitialiseUndefined()

        If MyCurrentMember Is Nothing Then
            Exit Sub
        End If

        If MyCurrentMember.RSTimeMembers.Count <= 0 Then
            Exit Sub
        End If

        ' Any exception inside this block is caught and written to the trace output, and the
        ' button set-up below still runs, so the chart can be left partly filled.
        Try
            ' i ends at 1, so the data gets one row and one column per time member; for 3 time
            ' members this is AllocateData(1, 3).
            i = 0
            DataCount = 0
            i = i + 1
            DataCount = MyCurrentMember.RSTimeMembers.Count
            Graph.AllocateData(i, DataCount)

            For Each RankDatum In MyCurrentMember.RSTimeMembers
                DataRow = 1
                ' DataColumn starts at 0 and is increased before use, so the columns are 1..Count
                ' while label indexes are 0-based: the third time member goes to column 3 with
                ' label index 2.
                DataColumn = DataColumn + 1
                Graph.Data.SetValue(RankDatum.Rank, DataRow, DataColumn)
                Me.Graph.DataLabels.Add(New PivotGraphLabel(RankDatum.Name, RankDatum.Name, DataColumn - 1, Nothing, 0))
            Next

            ' Get Datapoint Count
            If Graph.Data Is Nothing Then Exit Sub

            ' The Exit Sub above also skips the button set-up. Both counts come from the array
            ' bounds, and the loop below uses SeriesNo directly as the row index passed to
            ' GetValue.
            Graph.DataSeries = Graph.Data.GetUpperBound(0) - Graph.Data.GetLowerBound(0) + 1
            Graph.DataPoints = Graph.Data.GetUpperBound(1) - Graph.Data.GetLowerBound(1) + 1

            If GraphAxes.LeftAxis.FieldMeasures.Count > 0 Then
                FillFieldValues(GraphAxes.LeftAxis.FieldMeasures)
            End If

            If GraphAxes.RightAxis.FieldMeasures.Count > 0 Then
                FillFieldValues(GraphAxes.RightAxis.FieldMeasures)
            End If

            ' Add a legend for the measure
            Graph.Legends.Add(New PivotGraphLabel(MyMeasure.Text, MyMeasure.Text, 0, Nothing, 0))

            ' Add Data Series
            j = 0
            For SeriesNo = 1 To Graph.DataSeries
                mySeries = GraphChartGroups(0).ChartData.SeriesList.AddNewSeries()
                ' The arrays are 0-based and sized DataPoints. X is the 1-based point position, so
                ' 3 points plot at x = 1, 2, 3.
                Dim xValues(Graph.DataPoints - 1) As Double
                Dim yValues(Graph.DataPoints - 1) As Double
                Dim y2Values(Graph.DataPoints - 1) As Double

                For PointNo = 1 To Graph.DataPoints
                    xValues(PointNo - 1) = PointNo
                Next

                ' j turns each data column index into a 0-based array slot. Y and Y1 receive the
                ' same value for every point.
                j = 0
                For DataIndex = Graph.Data.GetLowerBound(1) To Graph.Data.GetUpperBound(1)
                    yValues(j) = CDbl(Graph.Data.GetValue(SeriesNo, DataIndex))
                    y2Values(j) = CDbl(Graph.Data.GetValue(SeriesNo, DataIndex))
                    j = j + 1
                Next

                mySeries.X.CopyDataIn(xValues)
                mySeries.Y.CopyDataIn(yValues)
                mySeries.Y1.CopyDataIn(y2Values)
                ' A series is labelled only while a legend exists at SeriesNo - 1; with the single
                ' legend added above, only series 1 gets a label.
                If SeriesNo <= Graph.Legends.Count Then
                    mySeries.Label = Me.Graph.Legends(SeriesNo - 1).Text
                End If
            Next
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("InitialiseRankTrend failed: " & ex.ToString())
        End Try

        ' These calls sit after the Try block, so they run even when filling the chart threw and
        ' was only traced.
        InitialiseTickButtons()
        InitialiseStatButtons()
        InitialiseLineButtons()
        InitialiseSymbolButtons()
        InitialiseParetoButtons()
    End Sub

    ''' <summary>
    ''' Unlike InitialiseRankTrend, the button set-up is inside the Try block, so any exception, or
    ''' the Exit Sub checks on Data and Data2, skips it.
    ''' </summary>
    Public Overrides Sub InitialiseTrendRank(ByRef MyCurrentMember As IRSMember, ByRef MyMeasure As Measure)
        '  Initialise Trend Rank
        Dim j As Integer
        Dim DataColumn As Integer
        Dim DataCount As Integer
        Dim DataRow As Integer
        Dim i As Integer
        Dim RankDatum As IRSTimeMember
        Dim SeriesNo As Integer
        Dim mySeries As ChartDataSeries
        Dim PointNo As Integer
        Dim DataIndex As Integer
        Dim SeriesNo2 As Integer
        Dim mySeries2 As ChartDataSeries
        Dim PointNo2 As Integer
        Dim DataIndex2 As Integer

        InitialiseUndefined()

        If MyCurrentMember Is Nothing Then
            Exit Sub
        End If

        If MyCurrentMember.RSTimeMembers.Count <= 0 Then
            Exit Sub
        End If

        Try
            i = 0
            DataCount = 0
            i = i + 1
            DataCount = MyCurrentMember.RSTimeMembers.Count
            ' Data and Data2 both get one row with one column per time member. Data holds
            ' RelativeRank and Data2 holds Rank at the same column.
            Graph.AllocateData(i, DataCount)
            Graph.AllocateData2(i, DataCount)

            For Each RankDatum In MyCurrentMember.RSTimeMembers
                DataRow = 1
                DataColumn = DataColumn + 1
                Graph.Data.SetValue(RankDatum.RelativeRank, DataRow, DataColumn)
                Graph.Data2.SetValue(RankDatum.Rank, DataRow, DataColumn)
                ' Labels come only from this loop and use the same 0-based index as in
                ' InitialiseRankTrend, so they serve both Data and Data2.
                Me.Graph.DataLabels.Add(New PivotGraphLabel(RankDatum.Name, RankDatum.Name, DataColumn - 1, Nothing, 0))
            Next

            ' Get Datapoint Count
            If Graph.Data Is Nothing Then Exit Sub

            Graph.DataSeries = Graph.Data.GetUpperBound(0) - Graph.Data.GetLowerBound(0) + 1
            Graph.DataPoints = Graph.Data.GetUpperBound(1) - Graph.Data.GetLowerBound(1) + 1

            If GraphAxes.LeftAxis.FieldMeasures.Count > 0 Then
                FillFieldValues(GraphAxes.LeftAxis.FieldMeasures)
            End If

            If GraphAxes.RightAxis.FieldMeasures.Count > 0 Then
                FillFieldValues(GraphAxes.RightAxis.FieldMeasures)
            End If

            ' This view also fills the YAxis field measures, which InitialiseRankTrend does not.
            If GraphAxes.YAxis.FieldMeasures.Count > 0 Then
                FillFieldValues(GraphAxes.YAxis.FieldMeasures)
            End If

            ' Add a legend for the relative rank
            Graph.Legends.Add(New PivotGraphLabel("Relative Rank", MyMeasure.Text, 0, Nothing, 0))

            ' Add 1st Y
            j = 0
            For SeriesNo = 1 To Graph.DataSeries
                ' The relative-rank series go into Group0; the legend added just above supplies
                ' the label of series 1 only.
                mySeries = GraphChartGroups.Group0.ChartData.SeriesList.AddNewSeries()
                Dim xValues(Graph.DataPoints - 1) As Double
                Dim yValues(Graph.DataPoints - 1) As Double
                Dim y2Values(Graph.DataPoints - 1) As Double

                For PointNo = 1 To Graph.DataPoints
                    xValues(PointNo - 1) = PointNo
                Next

                j = 0
                For DataIndex = Graph.Data.GetLowerBound(1) To Graph.Data.GetUpperBound(1)
                    yValues(j) = CDbl(Graph.Data.GetValue(SeriesNo, DataIndex))
                    y2Values(j) = CDbl(Graph.Data.GetValue(SeriesNo, DataIndex))
                    j = j + 1
                Next

                mySeries.X.CopyDataIn(xValues)
                mySeries.Y.CopyDataIn(yValues)
                mySeries.Y1.CopyDataIn(y2Values)
                If SeriesNo <= Graph.Legends.Count Then
                    mySeries.Label = Me.Graph.Legends(SeriesNo - 1).Text
                End If
            Next

            ' Add 2nd Y
            If Graph.Data2 Is Nothing Then Exit Sub

            ' The second series set takes its counts from Data2's own bounds, not from DataSeries
            ' and DataPoints.
            Graph.DataSeries2 = Graph.Data2.GetUpperBound(0) - Graph.Data2.GetLowerBound(0) + 1
            Graph.DataPoints2 = Graph.Data2.GetUpperBound(1) - Graph.Data2.GetLowerBound(1) + 1

            j = 0
            For SeriesNo2 = 1 To Graph.DataSeries2
                ' The rank series go into Group1, so they are plotted apart from the relative-rank
                ' series in Group0.
                mySeries2 = GraphChartGroups.Group1.ChartData.SeriesList.AddNewSeries()
                Dim xValues2(Graph.DataPoints2 - 1) As Double
                Dim yValues2(Graph.DataPoints2 - 1) As Double
                Dim y2Values2(Graph.DataPoints2 - 1) As Double

                For PointNo2 = 1 To Graph.DataPoints2
                    xValues2(PointNo2 - 1) = PointNo2
                Next

                j = 0
                For DataIndex2 = Graph.Data2.GetLowerBound(1) To Graph.Data2.GetUpperBound(1)
                    yValues2(j) = CDbl(Graph.Data2.GetValue(SeriesNo2, DataIndex2))
                    y2Values2(j) = CDbl(Graph.Data2.GetValue(SeriesNo2, DataIndex2))
                    j = j + 1
                Next

                mySeries2.X.CopyDataIn(xValues2)
                mySeries2.Y.CopyDataIn(yValues2)
                mySeries2.Y1.CopyDataIn(y2Values2)
                ' Every series in Group1 gets the fixed label "Rank Data"; it does not use the
                ' legends list.
                mySeries2.Label = "Rank Data"
            Next

            ' Group1 is switched to an XY plot and shown only after its series exist, and the
            ' YAxis column footers are turned on for this view.
            GraphChartGroups.Group1.ChartType = Chart2DTypeEnum.XYPlot
            GraphChartGroups.Group1.Visible = True
            GraphAxes.YAxis.VisibleColumnfooters = True

            ' Besides the buttons set up in InitialiseRankTrend, this view also sets up the rank
            ' stability and forecast buttons.
            InitialiseTickButtons()
            InitialiseRankStabilityButtons()
            InitialiseStatButtons()
            InitialiseLineButtons()
            InitialiseForecastButtons()
            InitialiseSymbolButtons()
            InitialiseParetoButtons()

        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("InitialiseTrendRank failed: " & ex.ToString())
        End Try
    End Sub

#End Region

End Class
