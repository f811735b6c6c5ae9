' Removes the calculated average or rank rows or columns of one show mode from the pivot grid. It
' scans the grid entries past the fixed rows or columns for UserData whose exact type is
' CalculatedRowCol with the requested mode, and collects their indices. Each collected entry is
' then dropped from the fixed pivot ranges and from the grid. After that, stale rows or columns
' are cleaned out and the mode is removed from the calculated row and column collection.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Only the two row modes and the two column modes do any work; every other mode returns
    ''' without changing anything.
    ''' </summary>
    Private Sub OnRemoveAverage(ByVal MyMode As PivotShowMode)

        ' Scanning starts at these counts, so fixed header rows and columns are never examined or
        ' removed.
        Dim FixedColumns As Integer = SumOfFixedColumns
        Dim FixedRows As Integer = SumOfFixedRows

        Select Case MyMode
            Case PivotShowMode.AverageRows, PivotShowMode.RankRows
                'Find all the calculated rows of this mode below the fixed rows
                If RowGrid.Count > FixedRows Then
                    ' The indices are added in ascending order because the scan counts upward, and
                    ' the reverse removal loop below depends on that.
                    Dim CalculatedRows = New List(Of Integer)
                    Dim iR As Integer
                    For iR = FixedRows To RowGrid.Count - 1
                        If RowGrid(iR).UserData IsNot Nothing Then
                            ' Is compares the exact runtime type, so UserData of a type derived
                            ' from CalculatedRowCol is skipped.
                            If RowGrid(iR).UserData.GetType Is GetType(CalculatedRowCol) Then
                                If CType(RowGrid(iR).UserData, CalculatedRowCol).GetMode = MyMode Then
                                    CalculatedRows.Add(iR)
                                End If
                            End If
                        End If
                    Next

                    If CalculatedRows.Count = 1 Then
                        For Each RowIndex As Integer In CalculatedRows
                            If FixedRowPivotRanges.Count > 0 Then
                                ' Remove returns a collection that replaces the field, and the
                                ' ranges are only touched when some exist.
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Remove(RowIndex, MyMode, True)
                            End If
                            RowGrid.RemoveAt(RowIndex)
                        Next
                        ' The stale-row cleanup runs only after every grid removal, and the mode
                        ' is dropped from mvarCalculatedRowCols last.
                        CleanOutTheStaleRows()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveAverage(MyMode)
                    ElseIf CalculatedRows.Count >= 1 Then
                        ' Remove the highest entry first. This is crucial.
                        Dim k As Integer
                        ' Going from the highest index down keeps the lower indices valid; with
                        ' rows 5 and 8, removing 5 first would shift row 8 to 7 and RemoveAt(8)
                        ' would hit the wrong row.
                        For k = CalculatedRows.Count - 1 To 0 Step -1
                            If FixedRowPivotRanges.Count > 0 Then
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Remove(CalculatedRows(k), MyMode, True)
                            End If
                            RowGrid.RemoveAt(CalculatedRows(k))
                        Next
                        CleanOutTheStaleRows()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveAverage(MyMode)
                    End If
                End If

            Case PivotShowMode.AverageColumns, PivotShowMode.RankColumns
                'Find all the calculated columns of this mode after the fixed columns
                If ColumnGrid.Count > FixedColumns Then
                    Dim CalculatedColumns = New List(Of Integer)
                    Dim iC As Integer
                    For iC = FixedColumns To ColumnGrid.Count - 1
                        If ColumnGrid(iC).UserData IsNot Nothing Then
                            If ColumnGrid(iC).UserData.GetType Is GetType(CalculatedRowCol) Then
                                If CType(ColumnGrid(iC).UserData, CalculatedRowCol).GetMode = MyMode Then
                                    CalculatedColumns.Add(iC)
                                End If
                            End If
                        End If
                    Next

                    If CalculatedColumns.Count = 1 Then
                        For Each ColIndex As Integer In CalculatedColumns
                            If FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.Remove(ColIndex, MyMode, True)
                            End If
                            ColumnGrid.RemoveAt(ColIndex)
                        Next
                        CleanOutTheStaleColumns()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveAverage(MyMode)
                    ElseIf CalculatedColumns.Count > 1 Then
                        ' Remove the highest entry first. This is crucial.
                        Dim j As Integer
                        ' Removal runs in descending order for the same reason as with rows: each
                        ' RemoveAt shifts every later column index down by one.
                        For j = CalculatedColumns.Count - 1 To 0 Step -1
                            If FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.Remove(CalculatedColumns(j), MyMode, True)
                            End If
                            ColumnGrid.RemoveAt(CalculatedColumns(j))
                        Next
                        CleanOutTheStaleColumns()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveAverage(MyMode)
                    End If
                End If

            ' Other show modes fall through here and leave both grids unchanged.
            Case Else

        End Select
    End Sub

End Class
