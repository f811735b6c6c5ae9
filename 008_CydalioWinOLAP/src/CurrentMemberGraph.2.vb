' Fills the bar chart with a per-period series for one member, showing either its actual values
' alone or its actual values alongside trend values. Both routines clear the graph and copy each
' time member of the member's list into row 1 of the PivotGraphData storage, adding one label per
' period. They then derive series and point counts from the storage bounds and turn each storage
' row into a chart series. Actual values go to the first chart group and trend values to the
' second. The routines finish with the class's initialise, format, title and refresh calls, which
' read the data, labels and legends filled in here.
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports C1.Win.C1Chart
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data


Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

#Region "Build Graph"


#Region "Category Axis Information"

#End Region

#Region "Time Series Graph"

    ''' <summary>
    ''' Plots actual and trend values as two chart groups. A null member or an empty list leaves the
    ''' graph cleared and returns before any formatting or refresh.
    ''' </summary>
    Public Overrides Sub InitialiseTrendData(ByRef MyCurrentMember As BIAnalysis.RankStability.IRSMember, ByRef MyMeasure As Measure)
        Dim k As Integer
        Dim l As Integer
        Dim MyTS As BIAnalysis.RankStability.IRSTimeMember

        ClearGraph()

        If MyCurrentMember Is Nothing Then Exit Sub

        If MyCurrentMember.ListOfMembers.Count <= 0 Then Exit Sub

        Try
            Dim i As Integer
            Dim j As Integer

            i = 0
            j = 0

            ' The storage is sized for a single row (i = 1) with one column per time member (j =
            ' list count).
            i += 1

            j = MyCurrentMember.ListOfMembers.Count

            Me.PivotGraphData.SetupTrendDataStorage(i, j)

            Me.PivotGraphData.SetupTrendData2Storage(i, j)

            ' l - for the row
            ' k - for the column

            For Each MyTS In MyCurrentMember.ListOfMembers
                ' Every value goes to row 1, and l counts columns from 1. For three time members,
                ' l takes 1, 2, 3 and the labels get indexes 0, 1, 2.
                k = 1
                l = l + 1
                Me.PivotGraphData.Data.SetValue(MyTS.ActualValue, k, l)
                ' Data2 is filled in step with Data, so each period's trend value sits at the same
                ' row and column as its actual value.
                Me.PivotGraphData.Data2.SetValue(MyTS.TrendData, k, l)
                Me.PivotGraphData.DataLabels.Add(New PivotGraphLabel(CStr(MyTS.MemberName), CStr(MyTS.MemberName), l - 1))
            Next


            If Me.PivotGraphData.Data Is Nothing Then Exit Sub

            ' Counts come from the array bounds rather than the list. This way they match whatever
            ' shape the storage setup produced.
            Me.PivotGraphData.DataSeries = Me.PivotGraphData.Data.GetUpperBound(0) - Me.PivotGraphData.Data.GetLowerBound(0) + 1
            Me.PivotGraphData.DataPoints = Me.PivotGraphData.Data.GetUpperBound(1) - Me.PivotGraphData.Data.GetLowerBound(1) + 1


            ' Each of the three description sources is passed on only if it has slicers. Each
            ' non-empty source gets its own SetSlicerDescription call.
            If Me.GetSlicers(Me.FxGraphAxisChartDimensions).Count > 0 Then
                SetSlicerDescription(Me.GetSlicers(Me.FxGraphAxisChartDimensions))
            End If

            If Me.GetSlicers(Me.GraphAxisChartDimensions).Count > 0 Then
                SetSlicerDescription(Me.GetSlicers(Me.GraphAxisChartDimensions))
            End If

            If Me.GetSlicers(Me.FixedMemberDescription).Count > 0 Then
                SetSlicerDescription(Me.GetSlicers(Me.FixedMemberDescription))
            End If

            ' Only one legend is added, so only the first series built below gets a label from it.
            Me.PivotGraphData.Legends.Add(New PivotGraphLabel("Actual Values", MyMeasure.MemberName, 0))

            Dim MySeries As C1.Win.C1Chart.ChartDataSeries

            Dim i1(), i2(), i3() As Double
            Dim z, y, s As Integer

            y = 0

            ' Each storage row becomes one series in Group0.
            For i = 1 To Me.PivotGraphData.DataSeries
                MySeries = Me.C1BarPlot.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries

                ReDim i1(Me.PivotGraphData.DataPoints - 1)
                ReDim i2(Me.PivotGraphData.DataPoints - 1)
                ReDim i3(Me.PivotGraphData.DataPoints - 1)

                ' X values are simply the positions 1..DataPoints, so three points plot at x = 1,
                ' 2, 3.
                For s = 1 To Me.PivotGraphData.DataPoints
                    i1(s - 1) = s
                Next

                y = 0

                ' Y and Z receive the same row values. y restarts at 0 so the arrays stay
                ' zero-based whatever the storage's lower bound is.
                For z = Me.PivotGraphData.Data.GetLowerBound(1) To Me.PivotGraphData.Data.GetUpperBound(1)
                    i2(y) = Me.PivotGraphData.Data.GetValue(i, z)
                    i3(y) = Me.PivotGraphData.Data.GetValue(i, z)
                    y = y + 1
                Next

                MySeries.X.CopyDataIn(i1)
                MySeries.Y.CopyDataIn(i2)
                MySeries.Z.CopyDataIn(i3)

                ' The guard stops a series with no matching legend from indexing past the Legends
                ' list.
                If i <= Me.PivotGraphData.Legends.Count Then
                    MySeries.Label = Me.PivotGraphData.Legends(i - 1).Caption
                End If
            Next

            ' When Data2 is Nothing, control jumps to the label at the end of the method. This
            ' skips the trend series and every formatting and refresh call that follows.
            If Me.PivotGraphData.Data2 Is Nothing Then GoTo SkipData2


            Me.PivotGraphData.DataSeries2 = Me.PivotGraphData.Data2.GetUpperBound(0) - Me.PivotGraphData.Data2.GetLowerBound(0) + 1

            Me.PivotGraphData.DataPoints2 = Me.PivotGraphData.Data2.GetUpperBound(1) - Me.PivotGraphData.Data2.GetLowerBound(1) + 1

            y = 0

            ' Trend rows become series in Group1, each labelled with the fixed text "Trend Values"
            ' instead of a legend entry.
            For i = 1 To Me.PivotGraphData.DataSeries2
                MySeries = Me.C1BarPlot.ChartGroups.Group1.ChartData.SeriesList.AddNewSeries

                ReDim i1(Me.PivotGraphData.DataPoints2 - 1)
                ReDim i2(Me.PivotGraphData.DataPoints2 - 1)
                ReDim i3(Me.PivotGraphData.DataPoints2 - 1)

                For s = 1 To Me.PivotGraphData.DataPoints2
                    i1(s - 1) = s
                Next

                y = 0

                For z = Me.PivotGraphData.Data2.GetLowerBound(1) To Me.PivotGraphData.Data2.GetUpperBound(1)
                    i2(y) = Me.PivotGraphData.Data2.GetValue(i, z)
                    i3(y) = Me.PivotGraphData.Data2.GetValue(i, z)
                    y = y + 1
                Next

                MySeries.X.CopyDataIn(i1)
                MySeries.Y.CopyDataIn(i2)
                MySeries.Z.CopyDataIn(i3)
                MySeries.Label = "Trend Values"
            Next

            ' Not sure when this was implemented nor why it was implemented.
            ' Frankly, ChartType should be set elsewhere. Not here.
            Me.C1BarPlot.ChartGroups.Group1.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot

            ' Group1 is drawn as a stacked XY plot on top of the Group0 bars.
            Me.C1BarPlot.ChartGroups.Group1.Stacked = True

            Me.FixedMemberDescription.Visible = True

            ' These calls run only after both groups are filled. FormatTrendSeries and
            ' FormatTrendLegend are called only in this routine, not in InitialiseActualValues.
            InitialiseGraph()
            FormatTrendSeries()
            FormatAxes()
            FormatLegend()
            FormatTrendLegend()
            SetGraphTitle()
            RefreshGraph()

        Catch ex As Exception
            ' The exception is rethrown unchanged. A failure therefore also skips the formatting
            ' and refresh calls.
            Throw
        End Try
SkipData2:
    End Sub

#End Region

#Region "Actual Values"

    ''' <summary>
    ''' Plots only the actual values of each period in the first chart group. There is no trend
    ''' storage, trend series or fixed-member description here.
    ''' </summary>
    Public Overrides Sub InitialiseActualValues(ByRef MyCurrentMember As BIAnalysis.RankStability.IRSMember, ByRef MyMeasure As Measure)
        Dim MyTS As BIAnalysis.RankStability.IRSTimeMember
        Dim k As Integer
        Dim l As Integer

        ClearGraph()

        If MyCurrentMember Is Nothing Then Exit Sub

        If MyCurrentMember.ListOfMembers.Count <= 0 Then Exit Sub

        Try
            Dim i As Integer
            Dim j As Integer

            i = 0
            j = 0

            i += 1

            j = MyCurrentMember.ListOfMembers.Count

            ' Only the primary data storage is prepared, with one row and one column per time
            ' member.
            Me.PivotGraphData.SetupTrendDataStorage(i, j)

            ' l - for the row
            ' k - for the column

            For Each MyTS In MyCurrentMember.ListOfMembers
                k = 1

                l = l + 1

                ' The column index l starts at 1, matching the column loop in InitialiseTrendData.
                Me.PivotGraphData.Data.SetValue(MyTS.ActualValue, k, l)

                Me.PivotGraphData.DataLabels.Add(New PivotGraphLabel(CStr(MyTS.MemberName), CStr(MyTS.MemberName), l - 1))


            Next

            ' k - current series number
            ' l - data point

            If Me.PivotGraphData.Data Is Nothing Then Exit Sub

            Me.PivotGraphData.DataSeries = Me.PivotGraphData.Data.GetUpperBound(0) - Me.PivotGraphData.Data.GetLowerBound(0) + 1

            Me.PivotGraphData.DataPoints = Me.PivotGraphData.Data.GetUpperBound(1) - Me.PivotGraphData.Data.GetLowerBound(1) + 1


            If Me.GetSlicers(Me.FxGraphAxisChartDimensions).Count > 0 Then
                SetSlicerDescription(Me.GetSlicers(Me.FxGraphAxisChartDimensions))
            End If


            ' Unlike the trend routine, slicers from FixedMemberDescription are not added to the
            ' description here.
            If Me.GetSlicers(Me.GraphAxisChartDimensions).Count > 0 Then
                SetSlicerDescription(Me.GetSlicers(Me.GraphAxisChartDimensions))
            End If


            ' Here the legend caption is the measure name rather than a fixed "Actual Values"
            ' text.
            Me.PivotGraphData.Legends.Add(New PivotGraphLabel(MyMeasure.MemberName, MyMeasure.MemberName, 0))

            Dim MySeries As C1.Win.C1Chart.ChartDataSeries

            Dim i1(), i2(), i3() As Double
            Dim k1, l1 As Integer
            Dim s As Integer

            k1 = 0

            For i = 1 To Me.PivotGraphData.DataSeries
                ' ChartGroups(0) refers to the same group as Group0 in the trend routine.
                MySeries = Me.C1BarPlot.ChartGroups(0).ChartData.SeriesList.AddNewSeries

                ReDim i1(Me.PivotGraphData.DataPoints - 1)
                ReDim i2(Me.PivotGraphData.DataPoints - 1)
                ReDim i3(Me.PivotGraphData.DataPoints - 1)

                For s = 1 To Me.PivotGraphData.DataPoints
                    i1(s - 1) = s
                Next

                k1 = 0

                ' k1 - current series
                ' l1 - data point

                For l1 = Me.PivotGraphData.Data.GetLowerBound(1) To Me.PivotGraphData.Data.GetUpperBound(1)
                    ' As in the trend routine, Y and Z get the same values. k1 restarts at 0 for
                    ' each series to keep the arrays zero-based.
                    i2(k1) = Me.PivotGraphData.Data.GetValue(i, l1)
                    i3(k1) = Me.PivotGraphData.Data.GetValue(i, l1)
                    k1 = k1 + 1
                Next

                MySeries.X.CopyDataIn(i1)
                MySeries.Y.CopyDataIn(i2)
                MySeries.Z.CopyDataIn(i3)

                If i <= Me.PivotGraphData.Legends.Count Then MySeries.Label = Me.PivotGraphData.Legends(i - 1).Caption
            Next

        Catch ex As Exception
        End Try

        ' These calls sit after the Try, which discards any exception. They therefore run even
        ' when building the series failed partway, and they format and refresh whatever series
        ' were added. The early exits above still bypass them.
        InitialiseGraph()
        FormatAxes()
        FormatLegend()
        SetGraphTitle()
        RefreshGraph()

    End Sub

#End Region

#End Region

End Class
