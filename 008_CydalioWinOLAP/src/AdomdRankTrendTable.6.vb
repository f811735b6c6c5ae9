' Fills the rank-trend grid from the loaded data set: each member's trend is prepared and written,
' ranks are calculated, and then the grid is laid out with three header rows and one row per
' member. Each time member of the first member gets four columns: actual, trend, absolute rank and
' relative rank. Six statistics columns and then two graph columns are inserted in front of that
' block, giving the final order: member column, two graph columns, six statistics columns, then
' the per-period groups. Progress is reported in a fixed order: DataLoading, DataLoaded,
' RanksCalculating, RanksCalculated, GridDrawing and GridDrawn. Errors while loading or ranking
' are swallowed, so drawing goes ahead with whatever state those steps left.
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Utils
Imports C1.Win.C1FlexGrid
Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Private Sub PrepareDistibutionGrid()

        Dim currentRankMember As RSMember
        Dim index, position, memberIndex, column, firstCol As Integer
        Dim dataStyle, actualStyle, dataGraphStyle, trendStyle, columnHeaderStyle, rowHeaderStyle, absoluteStyle, coralStyle, goldenRodStyle, rankGraphStyle, relativeStyle, skyBlueStyle As CellStyle
        Dim statMember, graphMember As IRSMember
        Dim relativeRank As Integer

        OnPropertyChanged(Me, RankTrendTableEvents.DataLoading, Nothing)

        Try

            ' With no data set, this Return leaves the method at once, so only DataLoading is
            ' raised and the grid is left as it was.
            If mvarRSData Is Nothing Then Return

            If mvarRSData.Dimensions.Count <= 0 Then
                PrepareHeader()
            End If

            ' Each member prepares its trend against the data set and cube before the trend is
            ' written, and CalculateRanks runs only after every member has been handled.
            For Each currentRankMember In mvarRSData.RSMembers
                currentRankMember.PrepareCurrentMemberTrend(mvarRSData, mvarCube)
                WriteCurrentMemberTrend(mvarRSData)
            Next

        Catch ex As Exception
        End Try

        OnPropertyChanged(Me, RankTrendTableEvents.DataLoaded, Nothing)
        OnPropertyChanged(Me, RankTrendTableEvents.RanksCalculating, Nothing)

        Try
            ' An exception here is discarded, so the grid is still drawn, using whatever rank
            ' values the members hold.
            CalculateRanks()
        Catch ex As Exception
        End Try

        OnPropertyChanged(Me, RankTrendTableEvents.RanksCalculated, Nothing)
        OnPropertyChanged(Me, RankTrendTableEvents.GridDrawing, Nothing)

        ' Redraw is resumed in the Finally, so the grid is redrawn even when drawing fails.
        SuspendGridRedraw()
        ' The grid is cleared and reset before being resized, so no cells, styles or inserted
        ' columns carry over from an earlier draw.
        GridCommon.ClearGrid(Me)
        mvarIsDrawn = False
        ResetGrid()

        Try

            ' Exit Try still runs the Finally, so redraw resumes and GridDrawn is still raised,
            ' leaving an empty grid.
            If mvarRSData.RSMembers.Count <= 0 Then Exit Try

            mvarRSData.RSMembers(0).IsSelected = True

            ' Three fixed header rows plus one row per member; for example, 5 members give 8 rows,
            ' with member 0 on row 3.
            Rows.Count = mvarRSData.RSMembers.Count + 3
            ' The column count comes from the first member's time members, four columns each plus
            ' the member column; for example, 3 periods give 13 columns.
            Cols.Count = mvarRSData.RSMembers(0).TimeMembers.Count * 4 + 1
            Rows.Fixed = 3
            Cols.Fixed = 1

            rowHeaderStyle = Styles("FixedRowHeaderStyle")
            columnHeaderStyle = Styles("FixedColumnHeaderStyle")
            dataStyle = Styles("DataStyle")
            actualStyle = Styles("DataStyleDataActual")
            trendStyle = Styles("DataStyleDataTrend")
            absoluteStyle = Styles("DataStyleRankAbsolute")
            relativeStyle = Styles("DataStyleRankRelative")
            goldenRodStyle = Styles("DataStyleRankGoldenRod")
            skyBlueStyle = Styles("DataStyleRankSkyBlue")
            coralStyle = Styles("DataStyleRankCoral")
            rankGraphStyle = Styles("DataStyleRankGraph")
            dataGraphStyle = Styles("DataStyleDataGraph")

            memberIndex = 0

            ' The same text goes into all three header rows of column 0 so that these cells can
            ' merge into one once merging is turned on below.
            For index = 0 To 2
                SetData(index, 0, "Members")
                SetCellStyle(index, 0, rowHeaderStyle)
            Next

            For index = Cols.Fixed To Cols.Count - 1
                ' Every data column in row 0 gets the same caption, so the fixed row merges into a
                ' single banner. The line break makes the caption two lines tall.
                SetData(0, index, "Actual, Trend and Rank Values for " & vbCrLf & mvarRSData.Measure.Caption)
                SetCellStyle(0, index, rowHeaderStyle)
            Next

            ' The position counter walks across the columns, and each period's caption is written
            ' four times so its group merges. Period 0 fills columns 1 to 4, and period 1 fills
            ' columns 5 to 8.
            position = 0
            For index = 0 To mvarRSData.RSMembers(0).TimeMembers.Count - 1
                position += 1
                SetData(1, position, mvarRSData.RSMembers(0).TimeMembers(index).Caption)
                SetCellStyle(1, position, rowHeaderStyle)
                position += 1
                SetData(1, position, mvarRSData.RSMembers(0).TimeMembers(index).Caption)
                SetCellStyle(1, position, rowHeaderStyle)
                position += 1
                SetData(1, position, mvarRSData.RSMembers(0).TimeMembers(index).Caption)
                SetCellStyle(1, position, rowHeaderStyle)
                position += 1
                SetData(1, position, mvarRSData.RSMembers(0).TimeMembers(index).Caption)
                SetCellStyle(1, position, rowHeaderStyle)
            Next

            ' Stepping by four from the first scrollable column labels each period's four
            ' sub-columns in the same order used for the data below.
            For index = Cols.Fixed To Cols.Count - 1 Step 4
                SetData(2, index, "Actual Value")
                SetCellStyle(2, index, rowHeaderStyle)
                SetData(2, index + 1, "Trend Value")
                SetCellStyle(2, index + 1, rowHeaderStyle)
                SetData(2, index + 2, "Absolute Ranks")
                SetCellStyle(2, index + 2, rowHeaderStyle)
                SetData(2, index + 3, "Relative Ranks")
                SetCellStyle(2, index + 3, rowHeaderStyle)
            Next

            memberIndex = 0
            For index = Rows.Fixed To Rows.Count - 1
                ' Statistics are calculated for each member here, before the statistics columns
                ' read them further down.
                mvarRSData.RSMembers(memberIndex).CalculateStatistics()
                SetData(index, 0, mvarRSData.RSMembers(memberIndex).Caption)
                SetCellStyle(index, 0, columnHeaderStyle)
                ' The member object is stored on its header cell so the row can be mapped back to
                ' its member.
                SetUserData(index, 0, mvarRSData.RSMembers(memberIndex))
                column = 0
                For position = 0 To mvarRSData.RSMembers(memberIndex).TimeMembers.Count - 1
                    column += 1
                    ' FormatNumber gives two decimals, a leading zero, no parentheses for
                    ' negatives and digit grouping. Rank columns use zero decimals.
                    SetData(index, column, FormatNumber(mvarRSData.RSMembers(memberIndex).TimeMembers(position).ActualValue, 2, TriState.True, TriState.False, TriState.True))
                    SetCellStyle(index, column, actualStyle)
                    column += 1
                    SetData(index, column, FormatNumber(mvarRSData.RSMembers(memberIndex).TimeMembers(position).TrendValue, 2, TriState.True, TriState.False, TriState.True))
                    SetCellStyle(index, column, trendStyle)
                    column += 1
                    SetData(index, column, FormatNumber(mvarRSData.RSMembers(memberIndex).TimeMembers(position).AbsoluteRank, 0, TriState.True, TriState.False, TriState.True))
                    ' An absolute rank greater than the number of members gets the goldenrod
                    ' style; for example, with 5 members a rank of 7 is highlighted.
                    If mvarRSData.RSMembers(memberIndex).TimeMembers(position).AbsoluteRank > mvarRSData.RSMembers.Count Then
                        SetCellStyle(index, column, goldenRodStyle)
                    Else
                        SetCellStyle(index, column, dataStyle)
                    End If
                    column += 1
                    SetData(index, column, FormatNumber(mvarRSData.RSMembers(memberIndex).TimeMembers(position).RelativeRank, 0, TriState.True, TriState.False, TriState.True))
                    relativeRank = mvarRSData.RSMembers(memberIndex).TimeMembers(position).RelativeRank
                    ' Relative rank 1 is styled sky blue and a rank equal to the member count is
                    ' styled coral. With a single member, rank 1 matches the first test, so it
                    ' shows sky blue.
                    If relativeRank = 1 Then
                        SetCellStyle(index, column, skyBlueStyle)
                    ElseIf relativeRank = mvarRSData.RSMembers.Count Then
                        SetCellStyle(index, column, coralStyle)
                    Else
                        SetCellStyle(index, column, relativeStyle)
                    End If
                Next
                memberIndex += 1
            Next

            firstCol = Cols.Fixed
            ' Each insert goes in at the same index, so the six new columns take positions 1 to 6
            ' and the period groups shift right by six.
            Cols.Insert(firstCol)
            Cols.Insert(firstCol)
            Cols.Insert(firstCol)
            Cols.Insert(firstCol)
            Cols.Insert(firstCol)
            Cols.Insert(firstCol)

            ' Rows 0 and 1 repeat the same text across the six statistics columns so each header
            ' row merges over them.
            For index = Cols.Fixed To firstCol + 5
                SetData(0, index, "Rank Statistics for " & vbCrLf & mvarRSData.Measure.Caption)
                SetCellStyle(0, index, rowHeaderStyle)
                SetData(1, index, mvarRSData.Caption)
                SetCellStyle(1, index, rowHeaderStyle)
            Next

            SetData(2, firstCol, "Rank Within Set")
            SetCellStyle(2, firstCol, rowHeaderStyle)
            SetData(2, firstCol + 1, "Maximum Rank")
            SetCellStyle(2, firstCol + 1, rowHeaderStyle)
            SetData(2, firstCol + 2, "Minimum Rank")
            SetCellStyle(2, firstCol + 2, rowHeaderStyle)
            SetData(2, firstCol + 3, "Average Rank")
            SetCellStyle(2, firstCol + 3, rowHeaderStyle)
            SetData(2, firstCol + 4, "Oscillation")
            SetCellStyle(2, firstCol + 4, rowHeaderStyle)
            SetData(2, firstCol + 5, "Rank Stability")
            SetCellStyle(2, firstCol + 5, rowHeaderStyle)

            Cols(firstCol).Name = "Statistics_RelativeRank"
            Cols(firstCol + 1).Name = "Statistics_MaxRank"
            Cols(firstCol + 2).Name = "Statistics_MinRank"
            Cols(firstCol + 3).Name = "Statistics_AverageRank"
            Cols(firstCol + 4).Name = "Statistics_Oscillation"
            Cols(firstCol + 5).Name = "Statistics_StabilityRank"

            ' All six statistics columns take their visibility from ShowStatistics. They still
            ' hold data when hidden.
            Cols(firstCol).Visible = ShowStatistics
            Cols(firstCol + 1).Visible = ShowStatistics
            Cols(firstCol + 2).Visible = ShowStatistics
            Cols(firstCol + 3).Visible = ShowStatistics
            Cols(firstCol + 4).Visible = ShowStatistics
            Cols(firstCol + 5).Visible = ShowStatistics

            memberIndex = 0
            For index = Rows.Fixed To Rows.Count - 1
                SetCellStyle(index, firstCol, dataStyle)
                SetCellStyle(index, firstCol + 1, dataStyle)
                SetCellStyle(index, firstCol + 2, dataStyle)
                SetCellStyle(index, firstCol + 3, dataStyle)
                SetCellStyle(index, firstCol + 4, dataStyle)
                SetCellStyle(index, firstCol + 5, dataStyle)
                ' Members are matched to rows in order, starting with member 0 on the first
                ' non-fixed row. A member that is Nothing keeps its styled but empty cells.
                statMember = mvarRSData.RSMembers(memberIndex)
                If statMember IsNot Nothing Then
                    SetData(index, firstCol, FormatNumber(statMember.RelativeRank, 0, TriState.True, TriState.False, TriState.True))
                    SetData(index, firstCol + 1, FormatNumber(statMember.MaxRank, 0, TriState.True, TriState.False, TriState.True))
                    SetData(index, firstCol + 2, FormatNumber(statMember.MinRank, 0, TriState.True, TriState.False, TriState.True))
                    ' Average rank and rank stability show four decimals, while the other
                    ' statistics are whole numbers.
                    SetData(index, firstCol + 3, FormatNumber(statMember.AverageRank, 4, TriState.True, TriState.False, TriState.True))
                    SetData(index, firstCol + 4, FormatNumber(statMember.Oscillation, 0, TriState.True, TriState.False, TriState.True))
                    SetData(index, firstCol + 5, FormatNumber(statMember.StabilityRank, 4, TriState.True, TriState.False, TriState.True))
                End If
                memberIndex += 1
            Next

            firstCol = Cols.Fixed
            ' Two more inserts at column 1 push the statistics to columns 3 to 8 and the period
            ' groups to column 9 onwards.
            Cols.Insert(firstCol)
            Cols.Insert(firstCol)

            For index = Cols.Fixed To firstCol + 1
                SetData(0, index, "Current Member Graph")
                SetCellStyle(0, index, rowHeaderStyle)
                SetData(1, index, mvarRSData.Caption)
                SetCellStyle(1, index, rowHeaderStyle)
            Next

            SetData(2, firstCol, "Rank Behaviour")
            SetCellStyle(2, firstCol, rowHeaderStyle)
            SetData(2, firstCol + 1, "Data Behaviour")
            SetCellStyle(2, firstCol + 1, rowHeaderStyle)

            Cols(firstCol).Name = "SparklineRankBehaviour"
            Cols(firstCol + 1).Name = "SparklineDataBehaviour"

            ' Each graph column is shown if either its sparkline or its sparkbar option is on.
            Cols(firstCol).Visible = ShowRankSparkline OrElse ShowRankSparkbar
            Cols(firstCol + 1).Visible = ShowDataSparkline OrElse ShowDataSparkbar

            AllowMerging = AllowMergingEnum.FixedOnly
            ' Row 0 is made tall enough for the two-line captions built with vbCrLf: twice the
            ' header font height plus 4 pixels.
            Rows(0).Height = rowHeaderStyle.Font.Height * 2 + 4

            memberIndex = 0
            For index = Rows.Fixed To Rows.Count - 1
                SetCellStyle(index, firstCol, rankGraphStyle)
                SetCellStyle(index, firstCol + 1, dataGraphStyle)
                graphMember = mvarRSData.RSMembers(memberIndex)
                ' The member is attached to both graph cells and to the cell after them only when
                ' it has time members, so members without periods carry no graph data.
                If graphMember.RSTimeMembers.Count > 0 Then
                    SetUserData(index, firstCol, graphMember)
                    SetUserData(index, firstCol + 1, graphMember)
                    SetUserData(index, firstCol + 2, graphMember)
                End If
                memberIndex += 1
            Next

            ' Merging is enabled on every fixed column and row; together with FixedOnly, only the
            ' repeated header texts merge.
            For index = 0 To Cols.Fixed - 1
                Cols(index).AllowMerging = True
            Next

            For index = 0 To Rows.Fixed - 1
                Rows(index).AllowMerging = True
            Next

            ' Every column is auto-sized after all cells have been filled, so widths reflect the
            ' final content of the inserted columns too.
            For index = 0 To Cols.Count - 1
                AutoSizeCol(index)
            Next

        Finally
            ' Redraw resumes whether drawing finished, exited early or threw an exception.
            ResumeGridRedraw()
        End Try

        ' GridDrawn is raised after redraw resumes, including when the grid was left empty.
        OnPropertyChanged(Me, RankTrendTableEvents.GridDrawn, Nothing)

    End Sub



End Class
