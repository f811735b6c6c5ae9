' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.BIAnalysis.Solutions
Imports C1.Win.C1Chart

Namespace BIAnalysis.RankStability
Partial Public Class RSMemberSource

' Moved out of the piece: members that nothing calls, written for another designer of the control (charts and grids
' such as TrendChart1, RankTrendChart, GrRSChart, dtpBegin, WaitIndicator1 that its designer does not hold).

    Public Sub InitialiseRankData(ByRef MyMSMember As IRSMember, ByRef MyMeasure As Cydalio.Connectors.Olap.Measure)

        ' The chart's two series lists are cleared and its header hidden first, so a previous
        ' member's bars never mix with the new ones. An exception in this block is caught and
        ' ignored, and the chart build below still runs.
        Try
            With Me.GrRSChart
                .ChartGroups(0).ChartData.SeriesList.Clear()
                .ChartGroups(1).ChartData.SeriesList.Clear()
                .Header.Text = ""
                .Header.Visible = False
            End With
        Catch ex As Exception

        End Try

        Try

            Dim ca As C1.Win.C1Chart.C1Chart = Me.GrRSChart
            ' This is the upper array bound, one less than the number of time members. With three
            ' time members the X and Y arrays run from index 0 to 2, and the bars sit at positions
            ' 0, 1 and 2.
            Dim CurrentMemberCount As Integer = MyMSMember.FirstMember.Count - 1

            Dim ipos As Integer = 0
            Dim ds2D As ChartDataSeries
            With ca

                .ChartGroups.Group0.Use3D = False
                .ChartGroups.Group0.ChartType = Chart2DTypeEnum.Bar

                ds2D = .ChartGroups(0).ChartData.SeriesList.AddNewSeries()

                Dim xPositionArr(0 To CurrentMemberCount) As Integer
                Dim yResultArr(0 To CurrentMemberCount) As Integer

                ' These start at the opposite extremes so that the first result sets both. The
                ' loop below narrows them, and they later set the Y axis range.
                Dim yMin As Integer = Integer.MaxValue
                Dim yMax As Integer = Integer.MinValue

                For ipos = 0 To CurrentMemberCount
                    xPositionArr(ipos) = ipos
                Next

                Dim xpos As Integer = 0
                ds2D.Label = MyMeasure.ToString

                ' FirstMember is walked in the same order as the X positions and the value labels,
                ' so bar i, label i and grid row i+1 all describe the same time member. The Y
                ' array holds Integer, so each MemberResult is stored as an Integer.
                For Each TimeMember As IRSTimeMember In MyMSMember.FirstMember
                    yResultArr(xpos) = TimeMember.MemberResult

                    yMin = Math.Min(yMin, yResultArr(xpos))
                    yMax = Math.Max(yMax, yResultArr(xpos))
                    xpos += 1
                Next
                ds2D.X.CopyDataIn(xPositionArr)
                ds2D.Y.CopyDataIn(yResultArr)

                With .ChartArea.AxisX
                    .AnnotationMethod = AnnotationMethodEnum.ValueLabels
                    .AutoMajor = True
                    .AutoMinor = True
                    .AutoMin = True
                    .AutoMax = True
                    .AutoOrigin = True
                    .Thickness = 1
                    .TickMajor = TickMarksEnum.Outside
                    .TickMinor = TickMarksEnum.None
                    .Reversed = False
                    .ValueLabels.Clear()

                    ' One value label is added per time member at NumericValue 0, 1, 2 and so on.
                    ' These match the X positions, so each bar is captioned with its member's
                    ' Title instead of a number.
                    If MyMSMember.FirstMember.Count > 0 Then
                        Dim lblPos As Integer = 0
                        Dim ValueLabel As ValueLabel
                        For Each ct As IRSTimeMember In MyMSMember.FirstMember
                            ValueLabel = .ValueLabels.AddNewLabel()
                            ValueLabel.NumericValue = lblPos
                            ValueLabel.Text = ct.Title
                            lblPos += 1
                        Next
                        .AnnotationRotation = 20
                    End If
                End With

                With .ChartArea.AxisY
                    .AnnotationMethod = AnnotationMethodEnum.Values
                    .AnnoFormat = FormatEnum.NumericManual
                    .AutoMajor = True
                    .AutoMinor = True
                    .AutoMin = True
                    .AutoMax = True
                    .AutoOrigin = False
                    .Origin = 0
                    .Compass = CompassEnum.East
                    .Reversed = False
                    ' If any result is negative, the axis starts at the smallest result and
                    ' AutoMin is switched off. Otherwise Min is 0 and AutoMin stays as set above.
                    ' In both cases Max is the largest result.
                    If yMin < 0 Then
                        .Min = yMin : .AutoMin = False
                    Else
                        .Min = 0
                    End If
                    .Max = yMax

                    Dim usen2Device As Boolean = True
                    ' With Select Case True, each Case compares True to a condition, so the first
                    ' condition that holds picks the format. Each comma just before the decimal
                    ' point scales by a thousand: a Max of 250000 shows as "250.00 K" and 2500000
                    ' as "2.50 M". A Max of exactly 1000, or of zero or less, reaches Case Else.
                    Select Case True
                        Case usen2Device = (0 < .Max) And (.Max < 1000)
                            .AnnoFormatString = "#,#0.00"
                        Case usen2Device = (1000 < .Max) And (.Max < 1000000)
                            .AnnoFormatString = "#,#0,.00 K"
                        Case usen2Device = (1000000 <= .Max)
                            .AnnoFormatString = "#,#0,,.00 M"
                        Case Else
                            .AnnoFormatString = "n"
                    End Select
                    .Thickness = 1
                    .TickMajor = TickMarksEnum.Outside
                    .TickMinor = TickMarksEnum.Outside
                    .GridMajor.Visible = True
                    .GridMinor.Visible = False
                End With
            End With

        Catch ex As Exception

        End Try

        ' The grid is built in its own Try, so a failure in the chart part above does not stop it.
        Try

            Me.GrRankStability.Clear()

            ' With no time members the grid is left cleared and the Sub ends here. The chart part
            ' above has already run by then.
            If MyMSMember.FirstMember.Count <= 0 Then
                Exit Sub
            End If

            With Me.GrRankStability
                ' The three styles are looked up by name and created only when missing. Repeated
                ' calls therefore reuse the same styles instead of adding new ones.
                Dim MyRowHeaderStyle As C1.Win.C1FlexGrid.CellStyle = .Styles("FixedRowHeaderStyle")
                Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = .Styles("FixedColumnHeaderStyle")
                Dim MyDataStyle As C1.Win.C1FlexGrid.CellStyle = .Styles("DataStyle")

                Dim posDimensionMember As Integer
                Dim colOffset As Integer
                Dim posTimeDepthRS As Integer

                ' Redraw is off while the cells are filled, so the grid is not repainted after
                ' each cell. It is turned back on after the columns are sized.
                .Redraw = False

                If MyRowHeaderStyle Is Nothing Then
                    MyRowHeaderStyle = .Styles.Add("FixedRowHeaderStyle")
                    MyRowHeaderStyle.Font = New Font(.Font, FontStyle.Regular)
                    MyRowHeaderStyle.BackColor = SystemColors.Control
                    MyRowHeaderStyle.ForeColor = Color.Black
                    MyRowHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                End If

                If MyStyle Is Nothing Then
                    MyStyle = .Styles.Add("FixedColumnHeaderStyle")
                    MyStyle.Font = New Font(.Font, FontStyle.Regular)
                    MyStyle.BackColor = SystemColors.Control
                    MyStyle.ForeColor = Color.Black
                    MyStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                End If

                If MyDataStyle Is Nothing Then
                    MyDataStyle = .Styles.Add("DataStyle")
                    MyDataStyle.Font = New Font(.Font, FontStyle.Regular)
                    MyDataStyle.BackColor = Color.White
                    MyDataStyle.ForeColor = Color.Black
                    MyDataStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    MyDataStyle.Border.Color = Color.LightGray
                End If

                ' The grid has one fixed header row plus one row per time member. Column 0 holds
                ' the titles and column 1 the measure's values, so four members give five rows.
                .Rows.Count = MyMSMember.FirstMember.Count + 1
                .Cols.Count = 2
                .Rows.Fixed = 1
                .Cols.Fixed = 1

                For posDimensionMember = 0 To 1
                    .SetData(posDimensionMember, 0, "Members")
                    .SetCellStyle(posDimensionMember, 0, MyRowHeaderStyle)
                Next

                ' Each non-fixed column, here only column 1, gets the measure's text in the header
                ' row.
                For posDimensionMember = .Cols.Fixed To .Cols.Count - 1
                    .SetData(0, posDimensionMember, MyMeasure.ToString)
                    .SetCellStyle(0, posDimensionMember, MyRowHeaderStyle)
                Next

                ' posTimeDepthRS runs one behind the grid row: row 1 shows FirstMember(0) and row
                ' 2 shows FirstMember(1).
                posTimeDepthRS = 0
                For posDimensionMember = .Rows.Fixed To .Rows.Count - 1
                    For colOffset = 0 To .Cols.Count - 1
                        Select Case colOffset
                            Case 0
                                .SetData(posDimensionMember, colOffset, MyMSMember.FirstMember(posTimeDepthRS).Title)
                                .SetCellStyle(posDimensionMember, colOffset, MyStyle)
                            Case 1
                                ' FormatNumber is called with no decimals, a leading zero, no
                                ' parentheses for negatives and digit grouping, so 12345.6 becomes
                                ' "12,346".
                                .SetData(posDimensionMember, colOffset, FormatNumber(MyMSMember.FirstMember(posTimeDepthRS).MemberResult, 0, TriState.True, TriState.False, TriState.True))
                                .SetCellStyle(posDimensionMember, colOffset, MyDataStyle)
                        End Select
                    Next
                    posTimeDepthRS += 1
                Next

                ' Merging is limited to fixed cells and enabled on the fixed column and the fixed
                ' row. Adjacent fixed cells with equal text therefore merge into one.
                .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly

                For posDimensionMember = 0 To .Cols.Fixed - 1
                    .Cols(posDimensionMember).AllowMerging = True
                Next

                For posDimensionMember = 0 To .Rows.Fixed - 1
                    .Rows(posDimensionMember).AllowMerging = True
                Next

                ' Each column is sized after all of its text is set, so widths fit the longest
                ' title and value.
                For posDimensionMember = 0 To .Cols.Count - 1
                    .AutoSizeCol(posDimensionMember)
                Next

                .Redraw = True
            End With
        Catch ex As Exception

        End Try


    End Sub
End Class
End Namespace
