' Removes the calculated total rows or columns of one show mode from the pivot grid. The method
' scans the non-fixed rows or columns for ones whose UserData is a CalculatedRowCol with the
' requested mode. It removes them from the grid and, when that axis has dimensions, first passes
' each index and the mode to the fixed pivot range collection. Afterwards the headers are rebuilt
' and the total fill ranges of that mode are dropped from mvarCalculatedRowCols. Each collection
' field is replaced by the value its method returns.
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Member Methods"
    ''' <summary>
    ''' Row modes touch only rows and column modes touch only columns; any other mode leaves the
    ''' grid unchanged.
    ''' </summary>
    Private Overloads Sub OnRemoveSums(ByVal MyMode As PivotShowMode)
        Dim ColIndex As Integer
        Dim RowIndex As Integer
        Dim i As Integer
        Dim j As Integer
        Dim FirstColIndex As Integer
        Dim FirstRowIndex As Integer
        Dim MyColIndex As Integer
        Dim MyRowIndex As Integer
        Dim MySumCols As List(Of Integer)
        Dim MySumRows As List(Of Integer)

        ' Fixed header rows and columns are never scanned, so each search starts at the first data
        ' index.
        FirstColIndex = FixedColCount
        FirstRowIndex = FixedRowCount

        Select Case MyMode
            Case PivotShowMode.RowSum, PivotShowMode.RowPercent
                If Rows.Count > FirstRowIndex Then
                    MySumRows = New List(Of Integer)

                    'Find the rows that are sums
                    For RowIndex = FirstRowIndex To Rows.Count - 1
                        ' The type comparison is exact, so only instances of CalculatedRowCol
                        ' itself match, not derived types.
                        If Rows(RowIndex).UserData IsNot Nothing AndAlso Rows(RowIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Rows(RowIndex).UserData, CalculatedRowCol).PivotShowMode = MyMode Then
                                MySumRows.Add(RowIndex)
                            End If
                        End If
                    Next

                    ' When no row matches, neither branch runs, so headers and ranges are left as
                    ' they were.
                    If MySumRows.Count = 1 Then
                        For Each MyRowIndex In MySumRows
                            If RowDimensions.Count > 0 Then
                                ' The range entry is recorded before the removal, so it receives
                                ' the index the row held while still in the grid.
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Add(MyRowIndex, MyMode, True)
                            End If
                            Rows.Remove(MyRowIndex)
                        Next
                        ' Headers are rebuilt once, after all removals, rather than after each
                        ' row.
                        RefreshRowHeaders()
                        ' The fill ranges of this mode are dropped only after the grid has
                        ' changed, so the calculated collection matches the rows that remain.
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveFillTotalPivotRanges(MyMode)
                    ElseIf MySumRows.Count >= 1 Then
                        'Remove the rows from the last one
                        For j = MySumRows.Count - 1 To 0 Step -1
                            ' Going from the last collected index down keeps the lower indices
                            ' valid: with sum rows at 5, 9 and 13, the rows are removed as 13,
                            ' then 9, then 5. Removing 5 first would shift 9 to 8 and take the
                            ' wrong row.
                            If RowDimensions.Count > 0 Then
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Add(MySumRows(j), MyMode, True)
                            End If
                            Rows.Remove(MySumRows(j))
                        Next
                        RefreshRowHeaders()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveFillTotalPivotRanges(MyMode)
                    End If
                End If

            Case PivotShowMode.ColSum, PivotShowMode.ColPercent
                If Cols.Count > FirstColIndex Then
                    MySumCols = New List(Of Integer)

                    'Find the columns that are sums
                    For ColIndex = FirstColIndex To Cols.Count - 1
                        If Cols(ColIndex).UserData IsNot Nothing AndAlso Cols(ColIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Cols(ColIndex).UserData, CalculatedRowCol).PivotShowMode = MyMode Then
                                MySumCols.Add(ColIndex)
                            End If
                        End If
                    Next

                    ' The column branch mirrors the row branch, using the column dimensions and
                    ' the fixed column ranges.
                    If MySumCols.Count = 1 Then
                        For Each MyColIndex In MySumCols
                            If ColDimensions.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.Add(MyColIndex, MyMode, True)
                            End If
                            Cols.Remove(MyColIndex)
                        Next
                        RefreshColHeaders()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveFillTotalPivotRanges(MyMode)
                    ElseIf MySumCols.Count > 1 Then
                        'Remove the columns from the last one
                        For i = MySumCols.Count - 1 To 0 Step -1
                            If ColDimensions.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.Add(MySumCols(i), MyMode, True)
                            End If
                            ' Removal runs from the highest collected index down for the same
                            ' reason as for rows.
                            Cols.Remove(MySumCols(i))
                        Next
                        RefreshColHeaders()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveFillTotalPivotRanges(MyMode)
                    End If
                End If

        End Select

    End Sub

#End Region

End Class
