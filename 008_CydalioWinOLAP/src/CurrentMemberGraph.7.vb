' Builds the chart series for a pivot graph from two analysis results. A segmentation level
' becomes a Pareto chart: each node's share of a summary total, plus a running cumulative share on
' a second Y axis. A rank-stability member's time members become one series of variances. Both
' methods reset the data, fill a one-row grid through SetData, get series and point counts from
' the array bounds, clear the axis labels, copy the values into chart series placed at X positions
' 1..N, and then run the shared Initialise* setup calls.
Imports C1.Win.C1Chart
Imports Cydalio.Common.Analysis
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap
Imports Cydalio.Olap.Member
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer


Partial Public Class CurrentMemberGraph
    Inherits PivotGraph
    ''' <summary>
    ''' Fills Data with each node's percentage of the summary and Data2 with the running cumulative
    ''' percentage, then charts them. Example: with a summary of 200 and node values 50, 30, 20,
    ''' Data becomes 25, 15, 10 and Data2 becomes 25, 40, 50. Any exception is swallowed, so a
    ''' failure leaves a partly built chart.
    ''' </summary>
    Public Sub InitialiseSegmentationPareto(ByRef MySegmentationLevel As SegmentationLevel, ByRef MySegementationSummary As SegementationSummary)
        Me.InitialiseData()
        Dim x As Integer
        Dim y As Integer
        Dim ColCount As Integer
        Dim count As Integer
        Dim PercentageContribution As Double
        Dim SegmentationNode As SegmentationNode
        Dim SubCount As Integer
        Try
            ' These early exits are inside the Try, so they also skip the Initialise* setup calls
            ' at the end and the chart stays unconfigured.
            If MySegmentationLevel Is Nothing Then Exit Sub
            If MySegmentationLevel.SegmentationNodes Is Nothing Then Exit Sub
            If MySegmentationLevel.SegmentationNodes.Count <= 0 Then Exit Sub
            x = 0
            y = 0
            ' The grid has a single row at index 1 and one column per node, and each SetData call
            ' below writes into that row.
            x = x + 1
            y = MySegmentationLevel.SegmentationNodes.Count
            Me.PivotGraphData.InitialiseData(x, y)
            Me.PivotGraphData.InitialiseData2(x, y)
            PercentageContribution = 0.0

            For Each SegmentationNode In MySegmentationLevel.SegmentationNodes
                SubCount = SubCount + 1
                ' Each cell is zeroed first, so a node whose value or summary is zero still plots
                ' as 0 instead of keeping a stale value.
                Me.SetData(Me.PivotGraphData.Data, 0.0, x, SubCount)
                Me.SetData(Me.PivotGraphData.Data2, 0.0, x, SubCount)
                If SegmentationNode.Value = 0 Then
                    PercentageContribution = PercentageContribution + 0.0
                ElseIf SegmentationNode.Value < -1.0E+308 Then
                    PercentageContribution = PercentageContribution + 0.0
                ElseIf SegmentationNode.Value > 1.0E+308 Then
                    PercentageContribution = PercentageContribution + 1.0E+308
                Else
                    PercentageContribution = PercentageContribution + SegmentationNode.Value
                End If
                ' Dividing is only attempted when the summary converts to a non-zero Double, which
                ' avoids a division by zero.
                If SegmentationNode.Value <> 0 AndAlso CDbl(MySegementationSummary) <> 0 Then
                    Me.SetData(Me.PivotGraphData.Data, 100 * (SegmentationNode.Value / CDbl(MySegementationSummary)), x, SubCount)
                End If
                ' Data2 holds the cumulative percentage up to and including this node. This
                ' running curve is the Pareto line.
                If PercentageContribution <> 0 AndAlso CDbl(MySegementationSummary) <> 0 Then
                    Me.SetData(Me.PivotGraphData.Data2, 100 * (PercentageContribution / CDbl(MySegementationSummary)), x, SubCount)
                End If
            Next
            If Me.PivotGraphData.Data Is Nothing Then Exit Sub
            If Me.PivotGraphData.Data.Rank <> 2 Then Exit Sub
            ' Both counts are inclusive bound spans. With one row and N nodes, this gives
            ' DataSeries = 1 and DataPoints = N.
            Me.PivotGraphData.DataSeries = Me.PivotGraphData.Data.GetUpperBound(0) - Me.PivotGraphData.Data.GetLowerBound(0) + 1
            Me.PivotGraphData.DataPoints = Me.PivotGraphData.Data.GetUpperBound(1) - Me.PivotGraphData.Data.GetLowerBound(1) + 1
            If Me.ChartArea.AxisX.ValueLabels.Count > 0 Then Me.ChartArea.AxisX.ValueLabels.Clear()
            If Me.ChartArea.AxisY.ValueLabels.Count > 0 Then Me.ChartArea.AxisY.ValueLabels.Clear()
            If Me.ChartArea.AxisY2.ValueLabels.Count > 0 Then Me.ChartArea.AxisY2.ValueLabels.Clear()
            ' The row is read with count as its first index, starting at 1, which matches the row
            ' index x = 1 used when writing.
            For count = 1 To Me.PivotGraphData.DataSeries
                Dim mainSeries As ChartDataSeries = CType(Me.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries(), ChartDataSeries)
                Dim values(Me.PivotGraphData.DataPoints - 1) As Double
                Dim values2(Me.PivotGraphData.DataPoints - 1) As Double
                Dim values3(Me.PivotGraphData.DataPoints - 1) As Double
                ' X positions are the 1-based node ordinals, so the bars sit at 1..N and no
                ' category labels are needed.
                For ColCount = 1 To Me.PivotGraphData.DataPoints
                    values(ColCount - 1) = ColCount
                Next
                x = 0
                For y = Me.PivotGraphData.Data.GetLowerBound(1) To Me.PivotGraphData.Data.GetUpperBound(1)
                    ' Y and Y1 receive the same values.
                    values2(x) = CDbl(Me.PivotGraphData.Data.GetValue(count, y))
                    values3(x) = CDbl(Me.PivotGraphData.Data.GetValue(count, y))
                    x = x + 1
                Next
                mainSeries.X.CopyDataIn(values)
                mainSeries.Y.CopyDataIn(values2)
                mainSeries.Y1.CopyDataIn(values3)
            Next

            ' This second pass builds the cumulative series into Group1, separate from the
            ' per-node series in Group0.
            If Me.PivotGraphData.Data2 Is Nothing Then Exit Sub
            If Me.PivotGraphData.Data2.Rank <> 2 Then Exit Sub
            Me.PivotGraphData.DataSeries2 = Me.PivotGraphData.Data2.GetUpperBound(0) - Me.PivotGraphData.Data2.GetLowerBound(0) + 1
            Me.PivotGraphData.DataPoints2 = Me.PivotGraphData.Data2.GetUpperBound(1) - Me.PivotGraphData.Data2.GetLowerBound(1) + 1
            If Me.ChartArea.AxisY2.ValueLabels.Count > 0 Then Me.ChartArea.AxisY2.ValueLabels.Clear()
            x = 0
            For count = 1 To Me.PivotGraphData.DataSeries2
                Dim mainSeries As ChartDataSeries = CType(Me.ChartGroups.Group1.ChartData.SeriesList.AddNewSeries(), ChartDataSeries)
                Dim values(Me.PivotGraphData.DataPoints - 1) As Double
                Dim values2(Me.PivotGraphData.DataPoints - 1) As Double
                Dim values3(Me.PivotGraphData.DataPoints2 - 1) As Double

                For ColCount = 1 To Me.PivotGraphData.DataPoints2
                    values(ColCount - 1) = ColCount
                Next
                x = 0
                For y = Me.PivotGraphData.Data2.GetLowerBound(1) To Me.PivotGraphData.Data2.GetUpperBound(1)
                    values2(x) = CDbl(Me.PivotGraphData.Data2.GetValue(count, y))
                    values3(x) = CDbl(Me.PivotGraphData.Data2.GetValue(count, y))
                    x = x + 1
                Next
                mainSeries.X.CopyDataIn(values)
                mainSeries.Y.CopyDataIn(values2)
                mainSeries.Y1.CopyDataIn(values3)
            Next

            ' Group1 is shown as an XY line on the secondary Y axis, so the cumulative curve can
            ' be read against the bars.
            Me.ChartGroups.Group1.ChartType = Chart2DTypeEnum.XYPlot
            Me.ChartGroups.Group1.Visible = True
            Me.ChartArea.AxisY2.Visible = True

            ' These setup calls run only after both series were built without an early exit or an
            ' exception.
            Me.InitialiseChart()
            Me.InitialiseLegends()
            Me.InitialiseContextMenu()
            Me.InitialiseRowFilter()
            Me.InitialiseColumnFIlter()
            Me.InitialiseTitle()
            Me.InitialiseChartGraph()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Charts one variance value per actual time member of the level in a single series named after
    ''' the measure. Unlike the Pareto method, the setup calls after the Try still run when an
    ''' exception is swallowed. They are skipped only by the early exits.
    ''' </summary>
    Public Overrides Sub InitialiseRankData(ByRef MyCurrentMember As Cydalio.BIAnalysis.RankStability.IRSMember, ByRef MyMeasure As Cydalio.Connectors.Olap.Measure)
        Dim x As Integer
        Dim y As Integer
        Dim ColCount As Integer
        Dim count As Integer
        Dim MemberIndex As Integer
        Dim ActualMemberTime As IRSTimeMember
        Me.InitialiseData()
        ' A null member or an empty member list returns before any setup call, so the reset data
        ' is never re-charted.
        If MyCurrentMember Is Nothing Then
            Exit Sub
        End If
        If MyCurrentMember.LevelActualMembers.Count <= 0 Then
            Exit Sub
        End If
        Try
            x = 0
            y = 0
            ' This is a single data row at index 1, with one column per time member.
            x = x + 1
            y = MyCurrentMember.LevelActualMembers.Count
            Me.PivotGraphData.InitialiseData(x, y)
            For Each ActualMemberTime In MyCurrentMember.LevelActualMembers
                MemberIndex = MemberIndex + 1
                ' MemberIndex runs from 1 to N and is used as the column index, so the cells
                ' follow the collection's enumeration order.
                Me.SetData(Me.PivotGraphData.Data, ActualMemberTime.Variance, x, MemberIndex)
                ' The label position is zero-based (MemberIndex - 1), which lines it up with the
                ' chart's value array indices.
                Me.PivotGraphData.DataLabels.Add(New PivotGraphLabel(ActualMemberTime.Name, ActualMemberTime.Name, MemberIndex - 1, Nothing, 0))
            Next
            If Me.PivotGraphData.Data Is Nothing Then Exit Sub
            Me.PivotGraphData.DataSeries = Me.PivotGraphData.Data.GetUpperBound(0) - Me.PivotGraphData.Data.GetLowerBound(0) + 1
            Me.PivotGraphData.DataPoints = Me.PivotGraphData.Data.GetUpperBound(1) - Me.PivotGraphData.Data.GetLowerBound(1) + 1
            If Me.ChartArea.AxisX.ValueLabels.Count > 0 Then Me.ChartArea.AxisX.ValueLabels.Clear()
            If Me.ChartArea.AxisY.ValueLabels.Count > 0 Then Me.ChartArea.AxisY.ValueLabels.Clear()
            ' Exactly one legend entry is added, so only the series with count = 1 can receive a
            ' label from it.
            Me.PivotGraphData.Legends.Add(New PivotGraphLabel(MyMeasure.Name, MyMeasure.Name, 0, Nothing, 0))
            x = 0
            For count = 1 To Me.PivotGraphData.DataSeries
                ' ChartGroups(0) is the primary group, the same one the Pareto method reaches
                ' through Group0.
                Dim mainSeries As ChartDataSeries = CType(Me.ChartGroups(0).ChartData.SeriesList.AddNewSeries(), ChartDataSeries)
                Dim values(Me.PivotGraphData.DataPoints - 1) As Double
                Dim values2(Me.PivotGraphData.DataPoints - 1) As Double
                Dim values3(Me.PivotGraphData.DataPoints - 1) As Double
                For ColCount = 1 To Me.PivotGraphData.DataPoints
                    values(ColCount - 1) = ColCount
                Next
                x = 0
                For y = Me.PivotGraphData.Data.GetLowerBound(1) To Me.PivotGraphData.Data.GetUpperBound(1)
                    values2(x) = CDbl(Me.PivotGraphData.Data.GetValue(count, y))
                    values3(x) = CDbl(Me.PivotGraphData.Data.GetValue(count, y))
                    x = x + 1
                Next
                mainSeries.X.CopyDataIn(values)
                mainSeries.Y.CopyDataIn(values2)
                mainSeries.Y1.CopyDataIn(values3)
                ' The bound check guards the Legends lookup when there are more series than legend
                ' entries.
                If count <= Me.PivotGraphData.Legends.Count Then mainSeries.Label = Me.PivotGraphData.Legends(count - 1).Name
            Next
        Catch ex As Exception
        End Try
        ' This sequence leaves out InitialiseLegends and InitialiseColumnFIlter, which the Pareto
        ' method does call.
        Me.InitialiseChart()
        Me.InitialiseContextMenu()
        Me.InitialiseRowFilter()
        Me.InitialiseTitle()
        Me.InitialiseChartGraph()
    End Sub
End Class
