' Fills the pivot grid with a rank-statistics table, one row per member in RankStability.Members,
' instead of a normal pivot layout. The drawing is bracketed by BeginDraw and EndDraw
' notifications and by BeginUpdate and EndUpdate, so listeners and repainting see only the
' finished table. Two fixed header rows and one fixed caption column are filled first, then the
' six statistic columns for each member. Header merging and column autosizing run last, once every
' cell holds its final text.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.BIAnalysis.RankStability
Imports C1.Win.C1FlexGrid
Partial Public Class AdomdPivotTable
    Inherits PivotTable
    Private Sub PrepareStatisticsGrid()
        Dim RowHeaderStyle As CellStyle
        Dim ColumnHeaderStyle As CellStyle
        Dim DataStyle As CellStyle
        Dim i As Integer
        Dim j As Integer
        Dim MemberIndex As Integer

        ' Raised before Clear so listeners know a redraw has started; the matching EndDraw is
        ' raised at the end even when no members exist.
        OnPropertyChanged(Me, PivotTableEvents.BeginDraw, Nothing)
        Me.Clear()
        Me.BeginUpdate()
        mvarIsDrawn = False
        Me.ResetGrid()
        Try
            ' With no members the grid stays cleared and reset, and only the update and draw
            ' brackets run.
            If Me.RankStability.Members.Count > 0 Then
                RowHeaderStyle = Me.Styles("FixedRowHeaderStyle")
                ColumnHeaderStyle = Me.Styles("FixedColumnHeaderStyle")
                DataStyle = Me.Styles("DataStyle")
                ' Two header rows plus one per member; for example, 5 members give 7 rows, and
                ' members fill rows 2 to 6.
                Me.Rows.Count = Me.RankStability.Members.Count + 2
                Me.Cols.Count = 7
                Me.Rows.Fixed = 2
                Me.Cols.Fixed = 1

                ' Both fixed rows of column 0 get the same text so that row merging below joins
                ' them into one tall "Members" header.
                For i = 0 To 1
                    Me.SetData(i, 0, "Members")
                    Me.SetCellStyle(i, 0, RowHeaderStyle)
                Next

                For i = Me.Cols.Fixed To Me.Cols.Count - 1
                    ' Row 0 repeats the same caption in every statistic column so that merging
                    ' turns it into one banner across columns 1 to 6.
                    Me.SetData(0, i, "Rank Statistics for " & vbCrLf & Me.RankStability.Measure.Caption)
                    Me.SetCellStyle(0, i, RowHeaderStyle)
                    Select Case i
                        Case 1
                            Me.SetData(1, i, "Rank Within Set")
                            Me.SetCellStyle(1, i, RowHeaderStyle)
                        Case 2
                            Me.SetData(1, i, "Maximum Rank")
                            Me.SetCellStyle(1, i, RowHeaderStyle)
                        Case 3
                            Me.SetData(1, i, "Minimum Rank")
                            Me.SetCellStyle(1, i, RowHeaderStyle)
                        Case 4
                            Me.SetData(1, i, "Average Rank")
                            Me.SetCellStyle(1, i, RowHeaderStyle)
                        Case 5
                            Me.SetData(1, i, "Oscillation")
                            Me.SetCellStyle(1, i, RowHeaderStyle)
                        Case 6
                            Me.SetData(1, i, "Rank Stability")
                            Me.SetCellStyle(1, i, RowHeaderStyle)
                    End Select
                Next

                MemberIndex = 0
                ' MemberIndex rises once per grid row, so grid row i shows member i - 2.
                For i = Me.Rows.Fixed To Me.Rows.Count - 1
                    For j = 0 To Me.Cols.Count - 1
                        Select Case j
                            Case 0
                                Me.SetData(i, j, Me.RankStability.Members(MemberIndex).Caption)
                                Me.SetCellStyle(i, j, ColumnHeaderStyle)
                            Case 1
                                ' Zero decimals with a leading digit, no parentheses for negatives
                                ' and digit grouping; AverageRank and Stability below keep 4
                                ' decimals.
                                Me.SetData(i, j, FormatNumber(Me.RankStability.Members(MemberIndex).RankWithinSet, 0, TriState.True, TriState.False, TriState.True))
                                Me.SetCellStyle(i, j, DataStyle)
                            Case 2
                                Me.SetData(i, j, FormatNumber(Me.RankStability.Members(MemberIndex).MaximumRank, 0, TriState.True, TriState.False, TriState.True))
                                Me.SetCellStyle(i, j, DataStyle)
                            Case 3
                                Me.SetData(i, j, FormatNumber(Me.RankStability.Members(MemberIndex).MinimumRank, 0, TriState.True, TriState.False, TriState.True))
                                Me.SetCellStyle(i, j, DataStyle)
                            Case 4
                                Me.SetData(i, j, FormatNumber(Me.RankStability.Members(MemberIndex).AverageRank, 4, TriState.True, TriState.False, TriState.True))
                                Me.SetCellStyle(i, j, DataStyle)
                            Case 5
                                Me.SetData(i, j, FormatNumber(Me.RankStability.Members(MemberIndex).Oscillation, 0, TriState.True, TriState.False, TriState.True))
                                Me.SetCellStyle(i, j, DataStyle)
                            Case 6
                                Me.SetData(i, j, FormatNumber(Me.RankStability.Members(MemberIndex).Stability, 4, TriState.True, TriState.False, TriState.True))
                                Me.SetCellStyle(i, j, DataStyle)
                        End Select
                    Next
                    MemberIndex += 1
                Next

                ' Merging is limited to fixed cells, and the loops below enable it for column 0
                ' and header rows 0 and 1.
                Me.AllowMerging = AllowMergingEnum.FixedOnly
                ' Doubled font height fits the two-line banner created by vbCrLf, plus 4 pixels of
                ' padding.
                Me.Rows(0).Height = RowHeaderStyle.Font.Height * 2 + 4

                For i = 0 To Me.Cols.Fixed - 1
                    Me.Cols(i).AllowMerging = True
                Next
                For i = 0 To Me.Rows.Fixed - 1
                    Me.Rows(i).AllowMerging = True
                Next
                ' Autosizing runs after all text is set so each column width fits its widest
                ' entry.
                For i = 0 To Me.Cols.Count - 1
                    Me.AutoSizeCol(i)
                Next
            End If
        Catch ex As Exception
        End Try
        ' Placed after the Try block, so repainting resumes even when filling the grid throws.
        Me.EndUpdate()
        OnPropertyChanged(Me, PivotTableEvents.EndDraw, Nothing)
    End Sub
End Class
