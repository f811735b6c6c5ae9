' Removes the sparkline rows or columns that a given show mode added to the pivot grid, then
' updates the pivot range, calculated row/column and sparkline bookkeeping to match. Left and
' right sparklines live in extra rows, and top and bottom ones in extra columns. Matching rows or
' columns are found by the CalculatedRowCol stored in their UserData. Headers are refreshed once
' after all removals. The mode and its sparkline position are forgotten only when at least one
' match was removed.
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable

    Inherits PivotTable

    ''' <summary>
    ''' Any mode other than the four sparkline modes matches no Case, so nothing changes.
    ''' </summary>
    Private Sub OnRemoveSparkLines(ByVal MyMode As Cydalio.Olap.Data.PivotShowMode)
        ' Fixed counts are read once, so the scan below starts after the header rows and columns
        ' and never removes them.
        Dim MyFixedColumns As Integer = FixedColumnCount
        Dim MyFixedRows As Integer = FixedRowCount
        Dim RowsToRemove As List(Of Integer)
        Dim ColumnsToRemove As List(Of Integer)
        Dim MyRowCounter As Integer
        Dim MyColumnCounter As Integer

        Select Case MyMode
            Case PivotShowMode.SparkLinesRight, PivotShowMode.SparkLinesLeft
                If Rows.Count > MyFixedRows Then
                    RowsToRemove = New List(Of Integer)
                    For MyRowCounter = MyFixedRows To Rows.Count - 1
                        ' The type check is exact (Is GetType), so UserData of a type derived from
                        ' CalculatedRowCol is not matched. Null UserData is skipped before GetType
                        ' is called.
                        If Rows(MyRowCounter).UserData IsNot Nothing AndAlso Rows(MyRowCounter).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Rows(MyRowCounter).UserData, CalculatedRowCol).PivotShowMode = MyMode Then
                                RowsToRemove.Add(MyRowCounter)
                            End If
                        End If
                    Next

                    ' With no matches neither branch runs, and CalculatedRowCols and
                    ' SparklineInfos keep their entries for this mode.
                    If RowsToRemove.Count = 1 Then
                        For Each RowToRemove As Integer In RowsToRemove
                            If FixedRowPivotRanges.Count > 0 Then
                                ' The pivot ranges are adjusted while the index still names the
                                ' row being removed, which is why this runs before Rows.Remove.
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.RemoveCalculatedRowCol(RowToRemove, MyMode, True)
                            End If
                            Rows.Remove(RowToRemove)
                        Next
                        RefreshRowHeaders()
                        ' The method's result is assigned back, so the field holds whatever Remove
                        ' returns.
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                        If MyMode = PivotShowMode.SparkLinesLeft Then
                            mvarSparklineInfos = SparklineInfos.Remove(SparklinePosition.Left)
                        ElseIf MyMode = PivotShowMode.SparkLinesRight Then
                            mvarSparklineInfos = SparklineInfos.Remove(SparklinePosition.Right)
                        End If
                    ElseIf RowsToRemove.Count >= 1 Then
                        ' Indexes are collected in ascending order and removed from last to first,
                        ' so removing one row does not move the rows still waiting to be removed.
                        ' For example, with fixed rows 2 and matches at 5 and 8, row 8 goes first
                        ' and row 5 keeps its index. Removing 5 first could shift the old row 8 to
                        ' index 7.
                        For MyRowIndex As Integer = RowsToRemove.Count - 1 To 0 Step -1
                            If FixedRowPivotRanges.Count > 0 Then
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.RemoveCalculatedRowCol(RowsToRemove(MyRowIndex), MyMode, True)
                            End If
                            Rows.Remove(RowsToRemove(MyRowIndex))
                        Next
                        RefreshRowHeaders()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                        If MyMode = PivotShowMode.SparkLinesLeft Then
                            mvarSparklineInfos = SparklineInfos.Remove(SparklinePosition.Left)
                        ElseIf MyMode = PivotShowMode.SparkLinesRight Then
                            mvarSparklineInfos = SparklineInfos.Remove(SparklinePosition.Right)
                        End If
                    End If
                End If

            ' This branch mirrors the row case for columns, with header refresh and sparkline
            ' position chosen for top and bottom.
            Case PivotShowMode.SparkLinesTop, PivotShowMode.SparkLinesBottom
                If Cols.Count > MyFixedColumns Then
                    ColumnsToRemove = New List(Of Integer)
                    For MyColumnCounter = MyFixedColumns To Cols.Count - 1
                        If Cols(MyColumnCounter).UserData IsNot Nothing AndAlso Cols(MyColumnCounter).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Cols(MyColumnCounter).UserData, CalculatedRowCol).PivotShowMode = MyMode Then
                                ColumnsToRemove.Add(MyColumnCounter)
                            End If
                        End If
                    Next

                    If ColumnsToRemove.Count = 1 Then
                        For Each ColumnToRemove As Integer In ColumnsToRemove
                            If FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.RemoveCalculatedRowCol(ColumnToRemove, MyMode, True)
                            End If
                            Cols.Remove(ColumnToRemove)
                        Next
                        RefreshColumnHeaders()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                        If MyMode = PivotShowMode.SparkLinesTop Then
                            mvarSparklineInfos = SparklineInfos.Remove(SparklinePosition.Top)
                        ElseIf MyMode = PivotShowMode.SparkLinesBottom Then
                            mvarSparklineInfos = SparklineInfos.Remove(SparklinePosition.Bottom)
                        End If
                    ElseIf ColumnsToRemove.Count > 1 Then
                        ' As with rows, removal runs from the highest collected index down, so the
                        ' indexes still waiting stay valid.
                        For MyColumnIndex As Integer = ColumnsToRemove.Count - 1 To 0 Step -1
                            If FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.RemoveCalculatedRowCol(ColumnsToRemove(MyColumnIndex), MyMode, True)
                            End If
                            Cols.Remove(ColumnsToRemove(MyColumnIndex))
                        Next
                        ' Headers are rebuilt once, after every matching column and its pivot
                        ' range entry are gone.
                        RefreshColumnHeaders()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                        If MyMode = PivotShowMode.SparkLinesTop Then
                            mvarSparklineInfos = SparklineInfos.Remove(SparklinePosition.Top)
                        ElseIf MyMode = PivotShowMode.SparkLinesBottom Then
                            mvarSparklineInfos = SparklineInfos.Remove(SparklinePosition.Bottom)
                        End If
                    End If
                End If
        End Select

    End Sub

End Class
