' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.Linq
Imports Cydalio.Solutions.Statistics
Imports Cydalio.Common
Imports Cydalio.Common.Monitor
Imports Cydalio.Common.ArrayUtility
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.RankStability
Partial Public Class RSMemberSource

' Moved out of the piece: members that nothing calls, written for another designer of the control (charts and grids
' such as TrendChart1, RankTrendChart, GrRSChart, dtpBegin, WaitIndicator1 that its designer does not hold).

    Public Sub InitialiseTrendData(ByRef MyMSMember As IRSMember, ByRef MyMeasure As Measure)
        'Initialise Trend charts
        Try
            ' Empties both chart groups and hides the header before anything is drawn. Any
            ' exception here is swallowed by the empty Catch, so the measure values and the grid
            ' are still set up.
            Me.TrendChart1.ChartGroups(0).ChartData.SeriesList.Clear()
            Me.TrendChart1.ChartGroups(1).ChartData.SeriesList.Clear()
            Me.TrendChart1.Header.Text = ""
            Me.TrendChart1.Header.Visible = False
        Catch ex As Exception
        End Try
        '----------------------------------------------
        'Get the measure values
        '-----------------------------------------------
        Dim MaxCount As Integer
        Dim i As Integer
        Dim k As Integer
        Dim ValueCount As Integer
        Dim MaxStickMeasure As Double
        Dim MinStickMeasure As Double
        Dim MinMeasure As Double
        Dim MaxMeasure As Double
        Dim MyStickSeries As C1.Win.C1Chart.ChartDataSeries
        Dim MyLineSeries As C1.Win.C1Chart.ChartDataSeries
        Dim StickX() As Double
        Dim StickY() As Double
        Dim LineX() As Double
        Dim LineY() As Double
        Dim MyLabel As C1.Win.C1Chart.ValueLabel
        Dim ValueList As List(Of String)

        Try
            ' With no time members the chart section is skipped, and the chart stays as cleared
            ' above; the grid section below checks the same count on its own.
            If CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember)).Count <= 0 Then
                Exit Try
            End If

            With Me.TrendChart1
                .ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                ' Group 0 gets one bar series holding each time member's actual value; group 1
                ' gets the trend line further down.
                MyStickSeries = .ChartGroups(0).ChartData.SeriesList.AddNewSeries()

                ' There is one X slot per time member, and all four arrays are sized to that
                ' count, so for 12 members each array holds indexes 0 to 11.
                MaxCount = CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember)).Count
                ReDim StickX(MaxCount - 1)
                ReDim StickY(MaxCount - 1)
                ReDim LineX(MaxCount - 1)
                ReDim LineY(MaxCount - 1)
                ' The extremes start at the opposite ends of the Double range, so the first value
                ' compared replaces them.
                MinStickMeasure = Double.MaxValue
                MaxStickMeasure = Double.MinValue
                MinMeasure = Double.MaxValue
                MaxMeasure = Double.MinValue
                ValueList = New List(Of String)
                '------------------------------------------------
                'Set the values of the X-axis
                '-------------------------------------------------
                For k = 0 To MaxCount - 1
                    ' X positions are the member indexes 0, 1, 2 and so on; the value labels below
                    ' map them back to member names.
                    StickX(k) = k
                Next
                For k = 0 To MaxCount - 1
                    StickY(k) = 0
                Next
                For k = 0 To MaxCount - 1
                    LineX(k) = k
                Next
                For k = 0 To MaxCount - 1
                    LineY(k) = 0
                Next
                ' ValueCount starts at 0 and advances with i, so member i fills slot i of every
                ' array and entry i of ValueList.
                For i = 0 To CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember)).Count - 1
                    StickY(ValueCount) = CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember))(i).ActualValue
                    ' These track the range of actual values only; that range sets the bounds of
                    ' the primary Y axis below.
                    MinStickMeasure = System.Math.Min(MinStickMeasure, StickY(ValueCount))
                    MaxStickMeasure = System.Math.Max(MaxStickMeasure, StickY(ValueCount))
                    LineY(ValueCount) = CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember))(i).TrendValue
                    ' MinMeasure and MaxMeasure bound the secondary axis. Each is recomputed from
                    ' the running actual-value extreme and the current trend value. For example,
                    ' actual values 5 and 8 with trend values 6 and 3 end with MinMeasure = Min(5,
                    ' 3) = 3 and MaxMeasure = Max(8, 3) = 8.
                    MinMeasure = System.Math.Min(MinStickMeasure, LineY(ValueCount))
                    MaxMeasure = System.Math.Max(MaxStickMeasure, LineY(ValueCount))
                    ValueCount = ValueCount + 1
                    ' The member's name becomes the text of its X-axis label.
                    ValueList.Add(CStr(CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember))(i).MemberName))
                Next
                MyStickSeries.X.CopyDataIn(StickX)
                MyStickSeries.Y.CopyDataIn(StickY)
                '-----------------------------------------------
                'Main chart XAxis
                '-----------------------------------------------
                With .ChartArea.AxisX
                    ' ValueLabels annotation shows only the labels added below, at the numeric X
                    ' positions they carry, instead of plain numbers.
                    .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                    .AutoMin = True
                    .AutoMax = True
                    .AutoMajor = True
                    .AutoMinor = True
                    .AutoOrigin = True
                    .Thickness = 1
                    .TickMajor = C1.Win.C1Chart.TickMarksEnum.Inside
                    .TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                    .Reversed = False
                    .ValueLabels.Clear()
                    '----------------------------------------------
                    'Build the X-axis labels
                    '--------------------------------------------------
                    If ValueList IsNot Nothing AndAlso ValueList.Count > 0 Then
                        ' Label i sits at X = i, the same index as the member's bar, so each bar
                        ' and its name line up; the label text is then tilted 20 degrees.
                        For i = 0 To MaxCount - 1
                            If i < ValueList.Count Then
                                MyLabel = .ValueLabels.AddNewLabel()
                                MyLabel.NumericValue = i
                                MyLabel.Text = ValueList(i)
                            End If
                        Next
                        .AnnotationRotation = 20
                    End If
                End With
                '--------------------------------------------------
                'Main chart YAxis
                '-----------------------------------------------------
                With .ChartArea.AxisY
                    .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
                    .AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericManual
                    .AutoMin = True
                    .AutoMax = True
                    .AutoMajor = True
                    .AutoMinor = True
                    .AutoOrigin = False
                    .Origin = 0
                    .Compass = C1.Win.C1Chart.CompassEnum.East
                    .Reversed = False
                    ' A negative lowest actual value pins the axis bottom there, with AutoMin
                    ' turned off. Otherwise the bottom is 0, so actual values from 5 to 8 still
                    ' give an axis starting at 0.
                    If MinStickMeasure < 0 Then
                        .Min = MinStickMeasure
                        .AutoMin = False
                    Else
                        .Min = 0
                    End If
                    ' The top of the primary axis is the largest actual value.
                    .Max = MaxStickMeasure
                    ' Labels are scaled by the axis top. In a .NET custom format, each comma just
                    ' before the decimal point divides by 1000. With Max 250000, a value of 25000
                    ' reads "25.00 K"; with Max 3000000, a value of 1500000 reads "1.50 M". A Max
                    ' of exactly 1000, or of 0 or below, meets no range and takes the standard "n"
                    ' format.
                    Select Case True
                        Case .Max > 0 AndAlso .Max < 1000
                            .AnnoFormatString = "#,#0.00"
                        Case .Max > 1000 AndAlso .Max < 1000000
                            .AnnoFormatString = "#,#0,.00 K"
                        Case .Max >= 1000000
                            .AnnoFormatString = "#,#0,,.00 M"
                        Case Else
                            .AnnoFormatString = "n"
                    End Select
                    .Thickness = 1
                    .TickMajor = C1.Win.C1Chart.TickMarksEnum.Inside
                    .TickMinor = C1.Win.C1Chart.TickMarksEnum.Inside
                    .GridMajor.Visible = True
                    .GridMinor.Visible = False
                End With
                '---------------------------------------------------
                'Trend line
                '---------------------------------------------------
                .ChartGroups(1).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
                .ChartGroups(1).Visible = True
                ' The trend values go on their own XY line series in group 1, plotted at the same
                ' X indexes as the bars.
                MyLineSeries = .ChartGroups(1).ChartData.SeriesList.AddNewSeries()
                MyLineSeries.X.CopyDataIn(LineX)
                MyLineSeries.Y.CopyDataIn(LineY)
                ' The trend line is scaled on the secondary Y axis. That axis is set up below with
                ' the same rules as the primary one, but bounded by MinMeasure and MaxMeasure.
                .ChartArea.AxisY2.Visible = True
                '---------------------------------------------------
                'Value Axis Settings
                '---------------------------------------------------
                With .ChartArea.AxisY2
                    .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
                    .AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericManual
                    .AutoMin = True
                    .AutoMax = True
                    .AutoMajor = True
                    .AutoMinor = True
                    .AutoOrigin = False
                    .Origin = 0
                    .Compass = C1.Win.C1Chart.CompassEnum.East
                    .Reversed = False
                    ' In the 5/8 and 6/3 example above, MinMeasure is 3, which is not negative, so
                    ' this axis runs from 0 to 8.
                    If MinMeasure < 0 Then
                        .Min = MinMeasure
                        .AutoMin = False
                    Else
                        .Min = 0
                    End If
                    .Max = MaxMeasure
                    Select Case True
                        Case .Max > 0 AndAlso .Max < 1000
                            .AnnoFormatString = "#,#0.00"
                        Case .Max > 1000 AndAlso .Max < 1000000
                            .AnnoFormatString = "#,#0,.00 K"
                        Case .Max >= 1000000
                            .AnnoFormatString = "#,#0,,.00 M"
                        Case Else
                            .AnnoFormatString = "n"
                    End Select
                    .Thickness = 1
                    .TickMajor = C1.Win.C1Chart.TickMarksEnum.Inside
                    .TickMinor = C1.Win.C1Chart.TickMarksEnum.Inside
                End With
            End With
        Catch ex As Exception
        End Try
        '--------------------------------------------------------------
        'Member Grid Setup
        '-------------------------------------------------------------
        Try
            Dim Index As Integer
            Dim Col As Integer
            Dim MemberIndex As Integer
            Dim DataStyle As C1.Win.C1FlexGrid.CellStyle
            Dim ColumnHeaderStyle As C1.Win.C1FlexGrid.CellStyle
            Dim RowHeaderStyle As C1.Win.C1FlexGrid.CellStyle

            ' The member grid is cleared first, so a member without time members leaves it empty
            ' when the method exits just below.
            Me.RSCurrentMemberGrid.Clear()
            If CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember)).Count <= 0 Then
                Exit Sub
            End If

            With Me.RSCurrentMemberGrid
                ' Styles are looked up by name and created only when missing, so later calls reuse
                ' the ones made on the first call.
                RowHeaderStyle = .Styles("FixedRowHeaderStyle")
                ColumnHeaderStyle = .Styles("FixedColumnHeaderStyle")
                DataStyle = .Styles("DataStyle")
                .Redraw = False
                If RowHeaderStyle Is Nothing Then
                    RowHeaderStyle = .Styles.Add("FixedRowHeaderStyle")
                    RowHeaderStyle.Font = New Font(.Font, FontStyle.Regular)
                    RowHeaderStyle.BackColor = SystemColors.Control
                    RowHeaderStyle.ForeColor = Color.Black
                    RowHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                End If
                If ColumnHeaderStyle Is Nothing Then
                    ColumnHeaderStyle = .Styles.Add("FixedColumnHeaderStyle")
                    ColumnHeaderStyle.Font = New Font(.Font, FontStyle.Regular)
                    ColumnHeaderStyle.BackColor = SystemColors.Control
                    ColumnHeaderStyle.ForeColor = Color.Black
                    ColumnHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                End If
                If DataStyle Is Nothing Then
                    DataStyle = .Styles.Add("DataStyle")
                    DataStyle.Font = New Font(.Font, FontStyle.Regular)
                    DataStyle.BackColor = Color.White
                    DataStyle.ForeColor = Color.Black
                    DataStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    DataStyle.Border.Color = Color.LightGray
                End If
                ' Two fixed header rows sit above one row per time member. One fixed column of
                ' names precedes the actual and trend columns. For 3 time members the grid has 5
                ' rows and 3 columns.
                .Rows.Count = CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember)).Count + 2
                .Cols.Count = 3
                .Rows.Fixed = 2
                .Cols.Fixed = 1
                '------------------------------------------------------------
                'Title rows
                '-------------------------------------------------------------
                For Index = 0 To 1
                    ' Both header rows of column 0 hold the same text, which the merging below
                    ' joins into one cell.
                    .SetData(Index, 0, "Members")
                    .SetCellStyle(Index, 0, RowHeaderStyle)
                Next
                For Index = .Cols.Fixed To .Cols.Count - 1
                    ' Row 0 repeats the measure label over columns 1 and 2, so they merge into one
                    ' heading; row 1 names each column.
                    .SetData(0, Index, GetMeasureLabel(MyMeasure))
                    .SetCellStyle(0, Index, RowHeaderStyle)
                    Select Case Index
                        Case 1
                            .SetData(1, Index, "Actual Values")
                            .SetCellStyle(1, Index, RowHeaderStyle)
                        Case 2
                            .SetData(1, Index, "Trend Values")
                            .SetCellStyle(1, Index, RowHeaderStyle)
                    End Select
                Next
                '------------------------------------------------------------
                'Value rows
                '-------------------------------------------------------------
                MemberIndex = 0
                ' Data rows start after the two fixed rows, so grid row Index shows time member
                ' Index - 2, counted by MemberIndex. In the 3-member example, rows 2 to 4 show
                ' members 0 to 2.
                For Index = .Rows.Fixed To .Rows.Count - 1
                    For Col = 0 To .Cols.Count - 1
                        Select Case Col
                            Case 0
                                .SetData(Index, Col, CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember))(MemberIndex).MemberName)
                                .SetCellStyle(Index, Col, ColumnHeaderStyle)
                            Case 1
                                ' FormatNumber gives 4 decimals, a leading zero, a minus sign
                                ' rather than parentheses, and digit grouping. So 1234.5 shows as
                                ' "1,234.5000" and 0.25 as "0.2500".
                                .SetData(Index, Col, FormatNumber(CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember))(MemberIndex).ActualValue, 4, TriState.True, TriState.False, TriState.True))
                                .SetCellStyle(Index, Col, DataStyle)
                            Case 2
                                .SetData(Index, Col, FormatNumber(CType(MyMSMember.RSTimeMembers, List(Of IRSTimeMember))(MemberIndex).TrendValue, 4, TriState.True, TriState.False, TriState.True))
                                .SetCellStyle(Index, Col, DataStyle)
                        End Select
                    Next
                    MemberIndex = MemberIndex + 1
                Next
                '------------------------------------------------------------
                'Merge the fixed rows and columns
                '-------------------------------------------------------------
                .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
                ' Merging is limited to fixed cells, and only the fixed columns and rows allow it
                ' here. Equal neighbouring header texts therefore join, while equal data values
                ' stay separate.
                For Index = 0 To .Cols.Fixed - 1
                    .Cols(Index).AllowMerging = True
                Next
                For Index = 0 To .Rows.Fixed - 1
                    .Rows(Index).AllowMerging = True
                Next
                ' Each column is sized only after all its text is in place, so the widths fit the
                ' headers and the formatted values.
                For Index = 0 To .Cols.Count - 1
                    .AutoSizeCol(Index)
                Next
                .Redraw = True
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
