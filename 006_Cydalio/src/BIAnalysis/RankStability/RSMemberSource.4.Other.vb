' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.RankStability
    Partial Public Class RSMemberSource

' Moved out of the piece: members that nothing calls, written for another designer of the control (charts and grids
' such as TrendChart1, RankTrendChart, GrRSChart, dtpBegin, WaitIndicator1 that its designer does not hold).

        Public Sub InitialiseTrendRank(ByRef MyMSMember As IRSMember, ByRef MyMeasure As Measure)
            ' The routine fills two views from the same member's time series: a chart with one x
            ' position per period, and a grid with one row per period. Three separate Try blocks
            ' run in order: clear the chart, rebuild the chart, then rebuild the grid. An
            ' exception inside a block is swallowed and the next block still runs. With an empty
            ' RSTimeMembers list the chart is only cleared, and the grid is left as it was.
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim noElements As Integer
            Dim MyPeriod As List(Of String)
            Dim MaxRank As Integer
            Dim MaxTrend As Integer
            Dim MinRank As Integer
            Dim MinTrend As Integer
            Dim ct3 As ChartDataSeries
            Dim ct4 As ChartDataSeries
            Dim RankX() As Integer
            Dim TrendX() As Integer
            Dim RankY() As Integer
            Dim TrendY() As Integer
            Dim MyValueLabel As ValueLabel
            Dim i1 As Integer
            Dim i2 As Integer
            Dim i3 As Integer
            Dim Style As C1.Win.C1FlexGrid.CellStyle
            Dim FixedColumnHeaderStyle As C1.Win.C1FlexGrid.CellStyle
            Dim FixedRowHeaderStyle As C1.Win.C1FlexGrid.CellStyle
            Dim MyChart As C1Chart
            Dim MyTitle As Title
            Dim MyAxisX As Axis
            Dim MyAxisY2 As Axis
            Dim Axis2Flag As Boolean
            Dim MyAxisY As Axis
            Dim Axis1Flag As Boolean
            Dim MyRankTrendDataGrid As RSCurrentMemberGrid
            Dim res As Boolean
            Dim tempvalue As Boolean
            Dim TotalValue As Double

            ' Both series lists are cleared first, so a later call never stacks new series on old
            ' ones. A member with no periods therefore leaves a blank chart with its header
            ' hidden.
            Try
                RankTrendChart.ChartGroups(0).ChartData.SeriesList.Clear()
                RankTrendChart.ChartGroups(1).ChartData.SeriesList.Clear()
                RankTrendChart.Header.Text = ""
                RankTrendChart.Header.Visible = False
            Catch ex As Exception
            End Try


            Try
                'Define the properties of Rank Trend Chart
                tempvalue = (MyMSMember.RSTimeMembers.Count <= 0)

                ' tempvalue is True when there are no periods, so this branch runs only with at
                ' least one period. That keeps noElements - 1 at zero or above for the ReDim calls
                ' that follow.
                If Not tempvalue Then
                    MyChart = RankTrendChart
                    MyChart.ChartGroups.Group0.ChartType = Chart2DTypeEnum.Bar
                    ct3 = MyChart.ChartGroups(0).ChartData.SeriesList.AddNewSeries()

                    noElements = MyMSMember.RSTimeMembers.Count
                    ReDim RankX(noElements - 1)
                    ReDim RankY(noElements - 1)
                    ReDim TrendX(noElements - 1)
                    ReDim TrendY(noElements - 1)

                    ' The extremes start at the opposite integer limits so the first period
                    ' replaces both. Because the loop below runs at least once in this branch, the
                    ' min and max always come from real data.
                    MinRank = Integer.MaxValue
                    MaxRank = Integer.MinValue
                    MinTrend = Integer.MaxValue
                    MaxTrend = Integer.MinValue
                    TotalValue = 0

                    MyPeriod = New List(Of String)

                    ' X positions are the period indexes 0 to n-1. The same integers become the
                    ' NumericValue of the axis value labels below, which is how each point lines
                    ' up with its period name.
                    For k = 0 To noElements - 1
                        RankX(k) = k
                    Next
                    For k = 0 To noElements - 1
                        RankY(k) = 0
                    Next
                    For k = 0 To noElements - 1
                        TrendX(k) = k
                    Next
                    For k = 0 To noElements - 1
                        TrendY(k) = 0
                    Next

                    ' j is never assigned before this loop, so it starts at the Visual Basic
                    ' default of zero and moves in step with i. RankY(j) and TrendY(j) therefore
                    ' hold period i, and MyPeriod collects the period names in the same order.
                    For i = 0 To MyMSMember.RSTimeMembers.Count - 1
                        RankY(j) = MyMSMember.RSTimeMembers(i).RelativeRank
                        MinRank = System.Math.Min(MinRank, RankY(j))
                        MaxRank = System.Math.Max(MaxRank, RankY(j))
                        ' CInt rounds half to even, so a rank trend of 2.5 is plotted as 2 and 3.5
                        ' as 4. The grid further down formats the unrounded value instead.
                        TrendY(j) = CInt(MyMSMember.RSTimeMembers(i).RankTrend)
                        MinTrend = System.Math.Min(MinTrend, TrendY(j))
                        MaxTrend = System.Math.Max(MaxTrend, TrendY(j))
                        j += 1
                        MyPeriod.Add(MyMSMember.RSTimeMembers(i).TimeValue)
                    Next

                    ' CopyDataIn takes the finished arrays, so both arrays must be fully filled
                    ' before this call.
                    ct3.X.CopyDataIn(RankX)
                    ct3.Y.CopyDataIn(RankY)

                    MyTitle = MyChart.Header
                    MyTitle.Text = ""
                    MyTitle.Visible = True
                    MyTitle = Nothing

                    'Horizontal axis with the periods as labels
                    MyAxisX = MyChart.ChartArea.AxisX
                    MyAxisX.AnnoMethod = AnnotationMethodEnum.ValueLabels
                    MyAxisX.AutoMin = True
                    MyAxisX.AutoMajor = True
                    MyAxisX.AutoMinor = True
                    MyAxisX.Visible = True
                    MyAxisX.AutoMax = True
                    MyAxisX.Thickness = 1
                    MyAxisX.TickMajor = TickMarksEnum.Inside
                    MyAxisX.TickMinor = TickMarksEnum.None
                    MyAxisX.Reversed = False
                    MyAxisX.ValueLabels.Clear()

                    ' MyPeriod holds exactly noElements names, so the inner bounds test passes for
                    ' every index and each x position gets one label.
                    tempvalue = MyPeriod IsNot Nothing AndAlso MyPeriod.Count > 0
                    If tempvalue Then
                        For i = 0 To noElements - 1
                            res = i < MyPeriod.Count
                            If res Then
                                MyValueLabel = MyAxisX.ValueLabels.AddNewLabel()
                                MyValueLabel.NumericValue = i
                                MyValueLabel.Text = MyPeriod(i)
                            End If
                        Next
                        ' Labels are tilted only when at least one label was added.
                        MyAxisX.AnnotationRotation = 20
                    End If
                    MyAxisX = Nothing

                    'Secondary vertical axis
                    MyAxisY2 = MyChart.ChartArea.AxisY2
                    MyAxisY2.AnnoMethod = AnnotationMethodEnum.Values
                    MyAxisY2.AnnoFormat = FormatEnum.NumericGeneral
                    MyAxisY2.AutoMin = True
                    MyAxisY2.AutoMajor = True
                    MyAxisY2.AutoMinor = True
                    MyAxisY2.Visible = True
                    MyAxisY2.AutoMax = False
                    MyAxisY2.Origin = 0
                    MyAxisY2.Compass = CompassEnum.East
                    MyAxisY2.Reversed = False

                    ' A negative smallest rank moves the axis floor down to that rank and fixes it
                    ' there. Otherwise the floor is set to 0 while AutoMin stays on from above.
                    ' The ceiling is always the largest rank, with AutoMax off. Example: ranks 3,
                    ' 7 and 5 give Min 0 and Max 7.
                    res = MinRank < 0
                    If res Then
                        MyAxisY2.Min = MinRank
                        MyAxisY2.AutoMin = False
                    Else
                        MyAxisY2.Min = 0
                    End If
                    MyAxisY2.Max = MaxRank

                    ' Axis2Flag is always True, so each test reduces to the range check in
                    ' brackets. In a .NET custom format, each comma just before the decimal point
                    ' divides by 1000. A Max of 7 uses "#,#0.00" and shows 7.00; a Max of 25000
                    ' uses the K format and shows 25.00 K; a Max of 2500000 uses the M format and
                    ' shows 2.50 M. A Max of 0 or below, or exactly 1000, falls through to the
                    ' standard "n" format.
                    Axis2Flag = True
                    res = (Axis2Flag = (MyAxisY2.Max > 0 AndAlso MyAxisY2.Max < 1000))
                    If res Then
                        MyAxisY2.AnnoFormatString = "#,#0.00"
                    Else
                        res = (Axis2Flag = (MyAxisY2.Max > 1000 AndAlso MyAxisY2.Max < 1000000))
                        If res Then
                            MyAxisY2.AnnoFormatString = "#,#0,.00 K"
                        Else
                            res = (Axis2Flag = (MyAxisY2.Max >= 1000000))
                            If res Then
                                MyAxisY2.AnnoFormatString = "#,#0,,.00 M"
                            Else
                                MyAxisY2.AnnoFormatString = "n"
                            End If
                        End If
                    End If

                    MyAxisY2.Thickness = 1
                    MyAxisY2.TickMajor = TickMarksEnum.Inside
                    MyAxisY2.TickMinor = TickMarksEnum.Inside
                    MyAxisY2.GridMajor.Visible = True
                    MyAxisY2.GridMinor.Visible = False
                    MyAxisY2 = Nothing

                    'Second chart group for the rank trend
                    MyChart.ChartGroups(1).ChartType = Chart2DTypeEnum.XYPlot
                    MyChart.ChartGroups(1).ShowOutline = True
                    ct4 = MyChart.ChartGroups(1).ChartData.SeriesList.AddNewSeries()
                    ct4.X.CopyDataIn(TrendX)
                    ct4.Y.CopyDataIn(TrendY)

                    'Primary vertical axis
                    MyChart.ChartArea.AxisY.NoAnnoOverlap = True
                    MyAxisY = MyChart.ChartArea.AxisY
                    MyAxisY.AnnoMethod = AnnotationMethodEnum.Values
                    MyAxisY.AnnoFormat = FormatEnum.NumericGeneral
                    MyAxisY.AutoMin = True
                    MyAxisY.AutoMajor = True
                    MyAxisY.AutoMinor = True
                    MyAxisY.Visible = True
                    MyAxisY.AutoMax = False
                    MyAxisY.Origin = 0
                    MyAxisY.Compass = CompassEnum.East
                    MyAxisY.Reversed = False

                    ' The floor, ceiling and label format rules match the secondary axis, but they
                    ' use the trend extremes instead of the rank extremes. For example, trends -2,
                    ' 0 and 4 give Min -2 with AutoMin off and Max 4.
                    res = MinTrend < 0
                    If res Then
                        MyAxisY.Min = MinTrend
                        MyAxisY.AutoMin = False
                    Else
                        MyAxisY.Min = 0
                    End If
                    MyAxisY.Max = MaxTrend

                    Axis1Flag = True
                    res = (Axis1Flag = (MyAxisY.Max > 0 AndAlso MyAxisY.Max < 1000))
                    If res Then
                        MyAxisY.AnnoFormatString = "#,#0.00"
                    Else
                        res = (Axis1Flag = (MyAxisY.Max > 1000 AndAlso MyAxisY.Max < 1000000))
                        If res Then
                            MyAxisY.AnnoFormatString = "#,#0,.00 K"
                        Else
                            res = (Axis1Flag = (MyAxisY.Max >= 1000000))
                            If res Then
                                MyAxisY.AnnoFormatString = "#,#0,,.00 M"
                            Else
                                MyAxisY.AnnoFormatString = "n"
                            End If
                        End If
                    End If

                    MyAxisY.Thickness = 1
                    MyAxisY.TickMajor = TickMarksEnum.Inside
                    MyAxisY.TickMinor = TickMarksEnum.Inside
                    MyAxisY = Nothing

                    MyChart = Nothing
                End If
            Catch ex As Exception
            End Try


            Try
                'Define the Doc of Rank Trend Datagrid
                res = MyMSMember.RSTimeMembers.Count <= 0
                If res Then
                    Exit Sub
                End If

                MyRankTrendDataGrid = RankTrendDataGrid
                ' Styles are looked up by name and created only when missing. Repeated calls
                ' therefore reuse the styles from the first call instead of adding new ones.
                FixedRowHeaderStyle = MyRankTrendDataGrid.Styles("FixedRowHeaderStyle")
                FixedColumnHeaderStyle = MyRankTrendDataGrid.Styles("FixedColumnHeaderStyle")
                Style = MyRankTrendDataGrid.Styles("DataStyle")
                ' Redraw is switched off during the bulk cell writes and switched back on at the
                ' end of the block.
                MyRankTrendDataGrid.Redraw = False

                res = FixedRowHeaderStyle Is Nothing
                If res Then
                    FixedRowHeaderStyle = MyRankTrendDataGrid.Styles.Add("FixedRowHeaderStyle")
                    FixedRowHeaderStyle.Font = New Font(MyRankTrendDataGrid.Font, FontStyle.Regular)
                    FixedRowHeaderStyle.BackColor = SystemColors.Control
                    FixedRowHeaderStyle.ForeColor = SystemColors.WindowText
                    FixedRowHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                End If

                res = FixedColumnHeaderStyle Is Nothing
                If res Then
                    FixedColumnHeaderStyle = MyRankTrendDataGrid.Styles.Add("FixedColumnHeaderStyle")
                    FixedColumnHeaderStyle.Font = New Font(MyRankTrendDataGrid.Font, FontStyle.Regular)
                    FixedColumnHeaderStyle.BackColor = SystemColors.Control
                    FixedColumnHeaderStyle.ForeColor = SystemColors.WindowText
                    FixedColumnHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                End If

                res = Style Is Nothing
                If res Then
                    Style = MyRankTrendDataGrid.Styles.Add("DataStyle")
                    Style.Font = New Font(MyRankTrendDataGrid.Font, FontStyle.Regular)
                    Style.BackColor = SystemColors.Window
                    Style.ForeColor = SystemColors.WindowText
                    Style.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    Style.Border.Color = SystemColors.ControlDark
                End If

                ' The grid has two fixed header rows plus one row per period. It has one fixed
                ' label column plus two value columns. For example, 4 periods give 6 rows by 3
                ' columns.
                MyRankTrendDataGrid.Rows.Count = MyMSMember.RSTimeMembers.Count + 2
                MyRankTrendDataGrid.Cols.Count = 3
                MyRankTrendDataGrid.Rows.Fixed = 2
                MyRankTrendDataGrid.Cols.Fixed = 1

                'Header of the member column
                For i1 = 0 To 1
                    MyRankTrendDataGrid(i1, 0) = "Members"
                    MyRankTrendDataGrid.SetCellStyle(i1, 0, FixedRowHeaderStyle)
                Next

                'Header of the measure columns
                For i1 = MyRankTrendDataGrid.Cols.Fixed To MyRankTrendDataGrid.Cols.Count - 1
                    MyRankTrendDataGrid(0, i1) = MyMeasure.Caption
                    MyRankTrendDataGrid.SetCellStyle(0, i1, FixedRowHeaderStyle)
                    ' Subtracting one maps grid column 1 to case 0 (Relative Rank) and column 2 to
                    ' case 1 (Rank Trend). Row 0 above them repeats the measure caption in both
                    ' value columns.
                    Select Case i1 - 1
                        Case 0
                            MyRankTrendDataGrid(1, i1) = "Relative Rank"
                            MyRankTrendDataGrid.SetCellStyle(1, i1, FixedRowHeaderStyle)
                        Case 1
                            MyRankTrendDataGrid(1, i1) = "Rank Trend"
                            MyRankTrendDataGrid.SetCellStyle(1, i1, FixedRowHeaderStyle)
                    End Select
                Next

                'One row for each period
                i3 = 0
                For i1 = MyRankTrendDataGrid.Rows.Fixed To MyRankTrendDataGrid.Rows.Count - 1
                    For i2 = 0 To MyRankTrendDataGrid.Cols.Count - 1
                        Select Case i2
                            Case 0
                                ' Column 0 takes the period name with the column header style;
                                ' columns 1 and 2 take the formatted values with the data style.
                                MyRankTrendDataGrid(i1, i2) = MyMSMember.RSTimeMembers(i3).TimeValue
                                MyRankTrendDataGrid.SetCellStyle(i1, i2, FixedColumnHeaderStyle)
                            Case 1
                                ' FormatNumber is called with 0 decimals, a leading digit, a minus
                                ' sign rather than parentheses for negatives, and digit grouping.
                                ' So 1234.6 shows as 1,235 and -3 shows as -3.
                                MyRankTrendDataGrid(i1, i2) = FormatNumber(MyMSMember.RSTimeMembers(i3).RelativeRank, 0, TriState.True, TriState.False, TriState.True)
                                MyRankTrendDataGrid.SetCellStyle(i1, i2, Style)
                            Case 2
                                MyRankTrendDataGrid(i1, i2) = FormatNumber(MyMSMember.RSTimeMembers(i3).RankTrend, 0, TriState.True, TriState.False, TriState.True)
                                MyRankTrendDataGrid.SetCellStyle(i1, i2, Style)
                        End Select
                    Next
                    i3 += 1
                Next

                ' Spill mode is set for the grid, and merging is switched on only for the fixed
                ' column and the two fixed rows that hold the header texts.
                MyRankTrendDataGrid.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
                For i1 = 0 To MyRankTrendDataGrid.Cols.Fixed - 1
                    MyRankTrendDataGrid.Cols(i1).AllowMerging = True
                Next
                For i1 = 0 To MyRankTrendDataGrid.Rows.Fixed - 1
                    MyRankTrendDataGrid.Rows(i1).AllowMerging = True
                Next

                ' Every column is sized after all cells are written, so the widths reflect the
                ' final header and value text.
                For i1 = 0 To MyRankTrendDataGrid.Cols.Count - 1
                    MyRankTrendDataGrid.AutoSizeCol(i1)
                Next

                MyRankTrendDataGrid.Redraw = True
                MyRankTrendDataGrid = Nothing
            Catch ex As Exception
            End Try
        End Sub

End Class
End Namespace
