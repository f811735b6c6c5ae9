' Fills the chart with one series for the current member, with one point per time member taken
' from its actual value and caption. Clear resets the graph first. The method then fills Data's
' grid and labels, applies any row and column sorts, copies the grid into chart series, and
' finally runs the chart setup calls in a fixed order.
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    'Our first child class implementation for CurrentMember. Have DataLabels as the Time Dimension Periods while
    Public Overrides Sub InitialiseTrendValues(ByRef MyCurrentMember As IRSMember, ByRef MyMeasure As Measure)

        Clear()
        ' A missing member or an empty time member list leaves the graph cleared, with no chart
        ' setup.
        If MyCurrentMember Is Nothing Then Return
        If MyCurrentMember.RSTimeMembers.Count <= 0 Then Return

        Try
            Dim Ctr1 As Integer = 0
            Dim Ctr2 As Integer = 0
            Dim j As Integer

            ' Ctr1 becomes 1, so the grid has one row and one column per time member.
            Ctr1 += 1
            Ctr2 = MyCurrentMember.RSTimeMembers.Count
            Data.Init(Ctr1, Ctr2)
            For Each TimeMember As IRSTimeMember In MyCurrentMember.RSTimeMembers
                Dim k As Integer = 1
                ' j starts at 0, so with three time members the values land at (1,1), (1,2) and
                ' (1,3) and the labels get indices 0, 1 and 2.
                j += 1
                Data.Data.SetValue(TimeMember.ActualValue, k, j)
                Data.DataLabels.Add(New PivotGraphLabel(TimeMember.Caption, TimeMember.Caption, j - 1, Nothing, 0))
            Next


            If Data.Data Is Nothing Then Return
            ' The counts come from the grid's bounds, so they follow whatever lower bound Init
            ' used.
            Data.DataSeries = (Data.Data.GetUpperBound(0) - Data.Data.GetLowerBound(0) + 1)
            Data.DataPoints = (Data.Data.GetUpperBound(1) - Data.Data.GetLowerBound(1) + 1)
            If ReportSpec.SortRows.Count > 0 Then ReOrder(ReportSpec.SortRows)
            If ReportSpec.SortColumns.Count > 0 Then ReOrder(ReportSpec.SortColumns)
            Data.Legends.Add(New PivotGraphLabel(MyMeasure.Caption, MyMeasure.Caption, 0, Nothing, 0))

            Dim g As Integer = 0
            For Ctr1 = 1 To Data.DataSeries
                Dim dataSeries As C1.Win.C1Chart.ChartDataSeries = Chart.ChartGroups(0).ChartData.SeriesList.AddNewSeries()
                Dim XValues(Data.DataPoints - 1) As Double, YValues(Data.DataPoints - 1) As Double, Y1Values(Data.DataPoints - 1) As Double

                For Ctr2 = 1 To Data.DataPoints
                    ' X positions are 1-based point numbers, for example 1, 2, 3 for three points,
                    ' whatever the grid's bounds.
                    XValues(Ctr2 - 1) = Ctr2
                Next

                g = 0
                For j = Data.Data.GetLowerBound(1) To Data.Data.GetUpperBound(1)
                    YValues(g) = CDbl(Data.Data.GetValue(Ctr1, j))
                    ' Y1 receives the same values as Y.
                    Y1Values(g) = CDbl(Data.Data.GetValue(Ctr1, j))
                    g += 1
                Next

                dataSeries.X.CopyDataIn(XValues)
                dataSeries.Y.CopyDataIn(YValues)
                dataSeries.Y1.CopyDataIn(Y1Values)

                ' Only the first series gets a label, because only one legend entry exists.
                If Ctr1 <= Data.Legends.Count Then
                    dataSeries.Label = Data.Legends(Ctr1 - 1).Caption
                End If
            Next

        Catch ex As Exception
            Throw
        End Try

        ' Runs only when filling above succeeds; a failure is passed on to the caller
        ' instead of being shown as partial data.
        SetChartType()
        SetAxes()
        SetLegend()
        SetDataLabels()
        RefreshChart()

    End Sub

End Class
