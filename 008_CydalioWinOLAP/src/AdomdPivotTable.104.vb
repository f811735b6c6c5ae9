' Removes the calculated min or max rows or columns that a given show mode added to the pivot
' grid. A scan from the first data row or column collects every entry whose UserData is exactly a
' CalculatedRowCol with that mode. Those entries are then removed from the fixed pivot ranges and
' the grid, the grid is refreshed, and the mode is removed from the calculated list. When nothing
' matches, no state changes.
Imports Cydalio.Olap.Data
Imports Cydalio.Common


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyMode picks the axis: the two row modes act on Rows, the two column modes act on Cols, and
    ''' any other mode does nothing.
    ''' </summary>
    Private Sub OnRemoveMin(ByVal MyMode As PivotShowMode)

        Dim MinRow As Integer, MinCol As Integer

        Dim CalcRemoveCols As List(Of Integer)
        Dim c As Integer, ColIndex As Integer, i As Integer

        Dim CalcRemoveRows As List(Of Integer)
        Dim r As Integer, RowIndex As Integer, n As Integer

        MinCol = Me.FirstDataCol
        MinRow = Me.FirstDataRow

        Select Case MyMode
            Case PivotShowMode.ShowMinRows, PivotShowMode.ShowMaxRows

                ' The scan runs only when a row lies past the header rows; for example, with
                ' FirstDataRow 2 and 5 rows, rows 2 to 4 are scanned.
                If Me.Rows.Count > MinRow Then

                    'Get the rows
                    CalcRemoveRows = New List(Of Integer)

                    For r = MinRow To Me.Rows.Count - 1
                        ' GetType Is tests for the exact type, so an object of a derived class is
                        ' not collected.
                        If Me.Rows(r).UserData IsNot Nothing AndAlso Me.Rows(r).UserData.GetType Is GetType(CalculatedRowCol) Then
                            If CType(Me.Rows(r).UserData, CalculatedRowCol).ShowMode = MyMode Then
                                CalcRemoveRows.Add(r)
                            End If
                        End If
                    Next

                    If CalcRemoveRows.Count = 1 Then

                        For Each RowIndex In CalcRemoveRows
                            If Me.FixedRowPivotRanges.Count > 0 Then
                                ' The fixed ranges are updated while the index still points at the
                                ' row being dropped, and the returned collection is stored back
                                ' into the field.
                                mvarFixedRowPivotRanges = Me.mvarFixedRowPivotRanges.Remove(RowIndex, MyMode, True)
                            End If
                            Me.Rows.Remove(RowIndex)
                        Next

                        Me.RefreshRows()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)

                    Else

                        ' The single-match case is handled above, so this branch runs only for two
                        ' or more matches.
                        If CalcRemoveRows.Count >= 1 Then

                            ' Removing from the highest index down keeps the lower collected
                            ' indices valid; with matches at 3 and 7, removing 3 first would shift
                            ' 7 to 6.
                            For n = CalcRemoveRows.Count - 1 To 0 Step -1
                                If Me.FixedRowPivotRanges.Count > 0 Then
                                    mvarFixedRowPivotRanges = Me.mvarFixedRowPivotRanges.Remove(CalcRemoveRows(n), MyMode, True)
                                End If
                                Me.Rows.Remove(CalcRemoveRows(n))
                            Next

                            Me.RefreshRows()
                            ' The mode leaves the calculated list only after its rows are gone and
                            ' the grid is refreshed.
                            mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)

                        End If

                    End If

                End If

            Case PivotShowMode.ShowMinCols, PivotShowMode.ShowMaxCols

                If Me.Cols.Count > MinCol Then

                    CalcRemoveCols = New List(Of Integer)

                    For c = MinCol To Me.Cols.Count - 1
                        If Me.Cols(c).UserData IsNot Nothing AndAlso Me.Cols(c).UserData.GetType Is GetType(CalculatedRowCol) Then
                            If CType(Me.Cols(c).UserData, CalculatedRowCol).ShowMode = MyMode Then
                                CalcRemoveCols.Add(c)
                            End If
                        End If
                    Next

                    If CalcRemoveCols.Count = 1 Then

                        For Each ColIndex In CalcRemoveCols
                            If Me.FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = Me.mvarFixedColPivotRanges.Remove(ColIndex, MyMode, True)
                            End If
                            Me.Cols.Remove(ColIndex)
                        Next

                        Me.RefreshCols()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)

                    Else

                        If CalcRemoveCols.Count > 1 Then

                            ' Columns are removed in reverse order for the same index-shift reason
                            ' as rows.
                            For i = CalcRemoveCols.Count - 1 To 0 Step -1
                                If Me.FixedColPivotRanges.Count > 0 Then
                                    mvarFixedColPivotRanges = Me.mvarFixedColPivotRanges.Remove(CalcRemoveCols(i), MyMode, True)
                                End If
                                Me.Cols.Remove(CalcRemoveCols(i))
                            Next

                            Me.RefreshCols()
                            mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)

                        End If

                    End If

                End If

        End Select

    End Sub

End Class
