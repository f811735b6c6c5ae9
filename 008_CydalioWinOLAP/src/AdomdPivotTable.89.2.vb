' Removes the rows or columns that a difference show mode added to the pivot grid, together with
' their pivot-range entries and the calculated row/col record for that mode. Difference modes work
' on rows and percentage-difference modes on columns. Both branches find matching lines by the
' CalculatedRowCol stored in each line's UserData, drop them from the fixed pivot ranges and the
' grid, then refresh the headers.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer.Data
Imports Cydalio.OlapServer.Queries
Imports Cydalio.OlapServer.ADOMD
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.BaseGrid


Partial Public Class AdomdPivotTable
    Inherits PivotTable
#Region "Private Methods"
    ''' <summary>
    ''' Only the four difference modes do anything, and any other mode returns at once. If no
    ''' matching line is found, the grid, the ranges and the calculated record are all left
    ''' unchanged.
    ''' </summary>
    Private Sub OnRemoveDifference(ByVal MyMode As PivotShowMode)
        Dim FirstRow As Integer
        Dim FirstCol As Integer

        Dim Col As Integer
        Dim ColIndex As Integer
        Dim ColIndexes As List(Of Integer)
        Dim CurrColIndex As Integer

        Dim Row As Integer
        Dim RowIndex As Integer
        Dim RowIndexes As List(Of Integer)
        Dim CurrRowIndex As Integer

        ' Scanning starts past the fixed header rows and columns, so header lines are never
        ' candidates for removal.
        FirstCol = FixedColCount
        FirstRow = FixedRowCount

        Select Case MyMode
            Case PivotShowMode.DifferenceInPercent, PivotShowMode.DifferenceInValue
                ' With no data rows below the headers there is nothing to remove.
                If FlexGridRows.Count <= FirstRow Then Exit Sub

                RowIndexes = New List(Of Integer)

                '---find rows that needs to be deleted
                For Row = FirstRow To FlexGridRows.Count - 1
                    If FlexGridRows(Row).UserData IsNot Nothing Then
                        ' The type test is exact, so a UserData whose type only derives from
                        ' CalculatedRowCol is not matched.
                        If FlexGridRows(Row).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If DirectCast(FlexGridRows(Row).UserData, CalculatedRowCol).CalculatedRowColType = MyMode Then RowIndexes.Add(Row)
                        End If
                    End If
                Next Row     'each row

                '------remove them from the fixed rows
                If RowIndexes.Count = 1 Then
                    ' With one match this loop runs once, and the range entry is dropped before
                    ' the grid row so both use the same index.
                    For Each RowIndex In RowIndexes
                        If FixedRowPivotRanges.Count > 0 Then
                            ' The range collection is replaced by the result of Remove, and it is
                            ' only touched when it holds entries.
                            mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.Remove(RowIndex, MyMode, True), PivotRanges)
                        End If
                        FlexGridRows.Remove(RowIndex)
                    Next
                    ' Headers are rebuilt once, after the removal, so they reflect the final row
                    ' layout.
                    RefreshRowHeaders()

                    '------remove calculated row cols
                    mvarCalculatedRowCols = CType(mvarCalculatedRowCols.Remove(MyMode), CalculatedRowCols)
                ElseIf RowIndexes.Count > 1 Then
                    ' Removing from the last index down keeps the earlier indexes valid. With
                    ' matches at rows 3, 5 and 7, deleting 7, then 5, then 3 hits each original
                    ' row. Going upward would shift old row 5 to index 4 once row 3 is gone.
                    For CurrRowIndex = RowIndexes.Count - 1 To 0 Step -1
                        If FixedRowPivotRanges.Count > 0 Then
                            mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.Remove(RowIndexes.Item(CurrRowIndex), MyMode, True), PivotRanges)
                        End If
                        FlexGridRows.Remove(RowIndexes.Item(CurrRowIndex))
                    Next CurrRowIndex
                    RefreshRowHeaders()

                    '------remove calculated row cols
                    mvarCalculatedRowCols = CType(mvarCalculatedRowCols.Remove(MyMode), CalculatedRowCols)
                End If

            ' These modes live in columns, so the same search and removal runs over FlexGridCols
            ' and the fixed column ranges.
            Case PivotShowMode.PercentageDifferenceInPercent, _
                  PivotShowMode.PercentageDifferenceInValue
                If FlexGridCols.Count <= FirstCol Then Exit Sub

                ColIndexes = New List(Of Integer)

                '---find cols that needs to be deleted
                For Col = FirstCol To FlexGridCols.Count - 1
                    If FlexGridCols(Col).UserData IsNot Nothing Then
                        If FlexGridCols(Col).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If DirectCast(FlexGridCols(Col).UserData, CalculatedRowCol).CalculatedRowColType = MyMode Then
                                ColIndexes.Add(Col)
                            End If
                        End If
                    End If
                Next Col     'each col

                '------remove them from the fixed cols
                If ColIndexes.Count = 1 Then
                    For Each ColIndex In ColIndexes
                        If FixedColPivotRanges.Count > 0 Then
                            mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.Remove(ColIndex, MyMode, True), PivotRanges)
                        End If
                        FlexGridCols.Remove(ColIndex)
                    Next
                    RefreshColHeaders()

                    '------remove calculated row cols
                    mvarCalculatedRowCols = CType(mvarCalculatedRowCols.Remove(MyMode), CalculatedRowCols)
                ElseIf ColIndexes.Count > 1 Then
                    ' Columns are also removed from the highest index down, so the stored indexes
                    ' keep pointing at the right columns.
                    For CurrColIndex = ColIndexes.Count - 1 To 0 Step -1
                        If FixedColPivotRanges.Count > 0 Then
                            mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.Remove(ColIndexes.Item(CurrColIndex), MyMode, True), PivotRanges)
                        End If
                        FlexGridCols.Remove(ColIndexes.Item(CurrColIndex))
                    Next CurrColIndex
                    RefreshColHeaders()

                    '------remove calculated row cols
                    mvarCalculatedRowCols = CType(mvarCalculatedRowCols.Remove(MyMode), CalculatedRowCols)
                End If

            Case Else
                Exit Sub
        End Select
    End Sub
#End Region
End Class
