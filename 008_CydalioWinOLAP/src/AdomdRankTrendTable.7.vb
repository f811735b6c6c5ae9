' Rebuilds the grid as a table of rank statistics, one row per member. The grid is cleared and
' `CalculateStatistics` refills `mvarRankStability` before any cell is written. The table has two
' fixed heading rows, one fixed member column and six statistic columns. All cell writes sit
' between `BeginUpdate` and `EndUpdate`. `PreparingStatisticsGrid` is raised before the work and
' `GridPrepared` after it, including when there are no members.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic

Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Win.Controls

Imports Cydalio.BIAnalysis

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

#Region "Prepare ranking statistics grid"
    ''' <summary>
    ''' Member order in `mvarRankStability.Members` decides row order, because rows are filled by
    ''' walking that list from index 0.
    ''' </summary>
    Private Sub PrepareStatisticsGrid()

        'Fundamentals: A -> Row Index , B -> Column Index, C -> Additional Counter
        Dim a, b, c As Integer

        Dim styStandard, styFixedColumn, styFixedRow As CellStyle

        ' Raised before `Clear`, so listeners see the event while the old contents are still
        ' shown.
        OnPropertyChanged(Me, RankTrendTableEvents.PreparingStatisticsGrid, Nothing)

        Call Me.Clear()
        Call Me.BeginUpdate()

        ' Any exception ends the Try early; EndUpdate still runs and the exception goes on to the caller.
        Try
            mvarIsDrawn = False

            'Calculate the statistics
            Call CalculateStatistics()

            ' With no members, `Exit Try` leaves the grid empty; `Finally` still calls
            ' `EndUpdate`, and `GridPrepared` is still raised afterwards.
            If mvarRankStability.Members.Count <= 0 Then Exit Try

            'Define styles
            styFixedRow = Styles("FixedRowHeaderStyle")
            styFixedColumn = Styles("FixedColumnHeaderStyle")
            styStandard = Styles("DataStyle")

            'Define rows & columns
            Rows.Count = mvarRankStability.Members.Count + 2
            ' Seven columns: the member column plus one for each of the six `Select Case`
            ' branches, numbered 1 to 6.
            Cols.Count = 7
            ' Row 0 holds the ranking set caption and row 1 holds the statistic names. For
            ' example, 5 members give `Rows.Count` 7, with data in rows 2 to 6.
            Rows.Fixed = 2
            Cols.Fixed = 1

            'Add the member heading
            For a = 0 To 1 Step 1
                Call SetData(a, 0, "Members")
                Call SetCellStyle(a, 0, styFixedRow)
            Next

            'Populate Heading Rows:
            For a = Cols.Fixed To Cols.Count - 1 Step 1

                ' The same caption goes into every statistic column of row 0, so the identical
                ' neighbours can merge into one spanning heading.
                Call SetData(0, a, "Rank Statistics for " & vbCrLf & mvarRankStability.RankingSet.Caption)
                Call SetCellStyle(0, a, styFixedRow)

                Select Case a
                    Case 1
                        Call SetData(1, a, "Rank Within Set")
                        Call SetCellStyle(1, a, styFixedRow)
                    Case 2
                        Call SetData(1, a, "Maximum Rank")
                        Call SetCellStyle(1, a, styFixedRow)
                    Case 3
                        Call SetData(1, a, "Minimum Rank")
                        Call SetCellStyle(1, a, styFixedRow)
                    Case 4
                        Call SetData(1, a, "Average Rank")
                        Call SetCellStyle(1, a, styFixedRow)
                    Case 5
                        Call SetData(1, a, "Oscillation")
                        Call SetCellStyle(1, a, styFixedRow)
                    Case 6
                        Call SetData(1, a, "Rank Stability")
                        Call SetCellStyle(1, a, styFixedRow)
                End Select

            Next

            'Adds the statistics for each member to the grid
            'Each record corresponds to one member 

            'Start Populating the grid
            c = 0

            ' `c` is the member index for grid row `a`, always equal to `a - 2`. Row 2 shows
            ' member 0.
            For a = Rows.Fixed To Rows.Count - 1 Step 1

                For b = 0 To Cols.Count - 1 Step 1

                    Select Case b
                        Case 0
                            'Add Member Names
                            Call SetData(a, b, CType(mvarRankStability.Members, List(Of RankStability.IRSMember))(c).Caption)
                            Call SetCellStyle(a, b, styFixedColumn)
                        Case 1
                            ' `FormatNumber` with 0 decimals, a leading digit, no parentheses for
                            ' negatives and digit grouping. A rank of 1234 shows as "1,234", with
                            ' the separator taken from the current culture.
                            Call SetData(a, b, FormatNumber(CType(mvarRankStability.Members, List(Of RankStability.IRSMember))(c).RankWithinSet, _
                                    0, TriState.True, TriState.False, TriState.True))
                            Call SetCellStyle(a, b, styStandard)
                        Case 2
                            Call SetData(a, b, FormatNumber(CType(mvarRankStability.Members, List(Of RankStability.IRSMember))(c).MaximumRank, _
                                    0, TriState.True, TriState.False, TriState.True))
                            Call SetCellStyle(a, b, styStandard)
                        Case 3
                            Call SetData(a, b, FormatNumber(CType(mvarRankStability.Members, List(Of RankStability.IRSMember))(c).MinimumRank, _
                                    0, TriState.True, TriState.False, TriState.True))
                            Call SetCellStyle(a, b, styStandard)
                        Case 4
                            ' Only `AverageRank` here and `RankStability` below keep 4 decimals;
                            ' 2.5 shows as "2.5000".
                            Call SetData(a, b, FormatNumber(CType(mvarRankStability.Members, List(Of RankStability.IRSMember))(c).AverageRank, _
                                    4, TriState.True, TriState.False, TriState.True))
                            Call SetCellStyle(a, b, styStandard)
                        Case 5
                            Call SetData(a, b, FormatNumber(CType(mvarRankStability.Members, List(Of RankStability.IRSMember))(c).Oscillation, _
                                    0, TriState.True, TriState.False, TriState.True))
                            Call SetCellStyle(a, b, styStandard)
                        Case 6
                            Call SetData(a, b, FormatNumber(CType(mvarRankStability.Members, List(Of RankStability.IRSMember))(c).RankStability, _
                                    4, TriState.True, TriState.False, TriState.True))
                            Call SetCellStyle(a, b, styStandard)
                    End Select

                Next

                c = c + 1

            Next

            'Merge the headings
            AllowMerging = AllowMergingEnum.Fixed

            ' The caption contains `vbCrLf`, so row 0 is made two font lines tall plus 4 pixels of
            ' padding.
            Rows(0).Height = styFixedRow.Font.Height * 2 + 4

            ' `AllowMergingEnum.Fixed` limits merging to fixed cells. Merging column 0 joins
            ' "Members" in rows 0 and 1 vertically, while merging rows 0 and 1 joins the repeated
            ' caption across row 0; the row 1 labels all differ, so they stay separate.
            For a = 0 To Cols.Fixed - 1 Step 1
                Cols(a).AllowMerging = True
            Next

            For a = 0 To Rows.Fixed - 1 Step 1
                Rows(a).AllowMerging = True
            Next

            'Size the columns
            For a = 0 To Cols.Count - 1 Step 1
                ' Sizing runs after all data and headings are written, so widths fit the final
                ' text.
                Call AutoSizeCol(a)
            Next

        Finally
            Call Me.EndUpdate()
        End Try

        OnPropertyChanged(Me, RankTrendTableEvents.GridPrepared, Nothing)

    End Sub
#End Region

End Class
