' Removes the standard-deviation summary rows or columns that a given show mode added to the pivot
' grid. It scans the data rows or columns for user data whose exact type is CalculatedRowCol with
' that mode, and records their indices. For each match it adjusts the fixed pivot ranges, then
' deletes the row or column from the grid. It then refreshes the layout and drops the mode's entry
' from the calculated row/col collection. Row modes and column modes run the same steps on their
' own axis.
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyMode picks both the axis and the stdev variant to remove; any other mode skips every case
    ''' of the Select and changes nothing.
    ''' </summary>
    Private Sub OnRemoveStdev(ByVal MyMode As PivotShowMode)

        Dim lngFirstRow, lngFirstCol As Integer
        Dim colFixedStdev As List(Of Integer)
        Dim lngCol, intIndex, lngLoop As Integer
        Dim colFixedTempStdev As List(Of Integer)
        Dim lngRow, intTempIndex, lngLoop2 As Integer

        ' Scanning starts at the first data row and column, so header and fixed cells are never
        ' matched.
        lngFirstCol = Me.FirstDataCol
        lngFirstRow = Me.FirstDataRow

        Select Case MyMode
            Case PivotShowMode.RowStdev, PivotShowMode.RowStdevp
                If Me.Rows.Count > lngFirstRow Then
                    colFixedTempStdev = New List(Of Integer)
                    For lngRow = lngFirstRow To Me.Rows.Count - 1
                        ' GetType() Is compares the exact type, so a subclass of CalculatedRowCol
                        ' in UserData is not matched.
                        If Me.Rows(lngRow).UserData IsNot Nothing AndAlso Me.Rows(lngRow).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Me.Rows(lngRow).UserData, CalculatedRowCol).ShowMode = MyMode Then
                                colFixedTempStdev.Add(lngRow)
                            End If
                        End If
                    Next

                    If colFixedTempStdev.Count = 1 Then
                        For Each intTempIndex In colFixedTempStdev
                            If Me.FixedRowPivotRanges.Count > 0 Then
                                ' Fixed ranges are adjusted while the row still sits at
                                ' intTempIndex, so RemoveFixedSummary sees the index before
                                ' removal.
                                mvarFixedRowPivotRanges = CType(RemoveFixedSummary(mvarFixedRowPivotRanges, intTempIndex, MyMode, True), PivotRanges)
                            End If
                            Me.Rows.Remove(intTempIndex)
                        Next
                        ' The layout is refreshed once after all deletions, and then the
                        ' calculated entry for MyMode is removed.
                        Me.RefreshRowLayout()
                        mvarCalculatedRowCols = CType(RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                    ElseIf colFixedTempStdev.Count >= 1 Then
                        ' Removing from the highest index down keeps the other recorded indices
                        ' valid. With matches at rows 5 and 9, deleting 9 first leaves row 5 in
                        ' place, but deleting 5 first would shift row 9 to 8.
                        For lngLoop2 = colFixedTempStdev.Count - 1 To 0 Step -1
                            If Me.FixedRowPivotRanges.Count > 0 Then
                                mvarFixedRowPivotRanges = CType(RemoveFixedSummary(mvarFixedRowPivotRanges, colFixedTempStdev(lngLoop2), MyMode, True), PivotRanges)
                            End If
                            Me.Rows.Remove(colFixedTempStdev(lngLoop2))
                        Next
                        Me.RefreshRowLayout()
                        mvarCalculatedRowCols = CType(RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                    End If
                End If

            Case PivotShowMode.ColStdev, PivotShowMode.ColStdevp
                ' The column branch mirrors the row branch, using FixedColPivotRanges and Cols.
                If Me.Cols.Count > lngFirstCol Then
                    colFixedStdev = New List(Of Integer)
                    For lngCol = lngFirstCol To Me.Cols.Count - 1
                        If Me.Cols(lngCol).UserData IsNot Nothing AndAlso Me.Cols(lngCol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Me.Cols(lngCol).UserData, CalculatedRowCol).ShowMode = MyMode Then
                                colFixedStdev.Add(lngCol)
                            End If
                        End If
                    Next

                    If colFixedStdev.Count = 1 Then
                        For Each intIndex In colFixedStdev
                            If Me.FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = CType(RemoveFixedSummary(mvarFixedColPivotRanges, intIndex, MyMode, True), PivotRanges)
                            End If
                            Me.Cols.Remove(intIndex)
                        Next
                        Me.RefreshColLayout()
                        mvarCalculatedRowCols = CType(RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                    ElseIf colFixedStdev.Count > 1 Then
                        ' The same descending order keeps the lower column indices valid while
                        ' later columns are removed.
                        For lngLoop = colFixedStdev.Count - 1 To 0 Step -1
                            If Me.FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = CType(RemoveFixedSummary(mvarFixedColPivotRanges, colFixedStdev(lngLoop), MyMode, True), PivotRanges)
                            End If
                            Me.Cols.Remove(colFixedStdev(lngLoop))
                        Next
                        Me.RefreshColLayout()
                        ' If no column matched, neither branch runs and mvarCalculatedRowCols
                        ' keeps its entry for MyMode.
                        mvarCalculatedRowCols = CType(RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                    End If
                End If
        End Select
    End Sub


End Class
