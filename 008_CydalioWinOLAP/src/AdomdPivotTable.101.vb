' Removes percentage-style calculated rows or columns from an ADOMD-backed pivot table for one
' show mode. OnRemovePercentInSet scans the non-fixed rows or columns for entries tagged with a
' CalculatedRowCol of that mode. Each match is removed from the fixed pivot ranges' set expression
' and from the grid. The set expressions are then rebuilt and the mode is dropped from the
' calculated row/column list. Row and column modes take mirrored branches, and any other mode does
' nothing.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' MyMode picks both the axis and the entries to remove: the parent-row and row-set percentages
    ''' act on rows, and the column ones act on columns.
    ''' </summary>
    Private Sub OnRemovePercentInSet(ByVal MyMode As Cydalio.Olap.Data.PivotShowMode)
        Dim StartRow, StartCol As Integer
        Dim ColsIndex As List(Of Integer)
        Dim ColNum, ColIndex, CountFixedColsPivotRanges As Integer
        Dim RowsIndex As List(Of Integer)
        Dim RowNum, RowIndex, CountFixedRowsPivotRanges As Integer
        ' Scanning starts after the fixed header rows and columns, so indices below FixedRowsCount
        ' or FixedColsCount are never removed.
        StartCol = Me.FixedColsCount
        StartRow = Me.FixedRowsCount
        Select Case MyMode
            Case PivotShowMode.PercentOfParentRow, PivotShowMode.PercentOfRowSet
                ' If there are no non-fixed rows or none match, nothing is removed and
                ' mvarCalculatedRowCols is left unchanged.
                If Me.Rows.Count > StartRow Then
                    RowsIndex = New List(Of Integer)
                    For RowNum = StartRow To Me.Rows.Count - 1
                        ' The type test is an exact match, so UserData of a type derived from
                        ' CalculatedRowCol is skipped.
                        If Me.Rows(RowNum).UserData IsNot Nothing AndAlso Me.Rows(RowNum).UserData.GetType Is GetType(CalculatedRowCol) Then
                            If CType(Me.Rows(RowNum).UserData, CalculatedRowCol).ShowMode = MyMode Then
                                RowsIndex.Add(RowNum)
                            End If
                        End If
                    Next
                    If RowsIndex.Count = 1 Then
                        For Each RowIndex In RowsIndex
                            If Me.RowPivotRanges.Count > 0 Then
                                mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.RemoveFromSetExpression(RowIndex, MyMode, True), Cydalio.Olap.Data.PivotRanges)
                            End If
                            Me.Rows.Remove(RowIndex)
                        Next
                        ' Set expressions are rebuilt once, after all removals, and then the mode
                        ' is removed from mvarCalculatedRowCols.
                        Me.UpdateRowSetExpressions()
                        mvarCalculatedRowCols = CType(RemoveFromCalcColsExpression(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                    ElseIf RowsIndex.Count >= 1 Then
                        ' Removal runs from the highest collected index down. With matches at 3
                        ' and 5, row 5 goes first, so index 3 still points to the same row. Going
                        ' upward would shift 5 to 4.
                        For CountFixedRowsPivotRanges = RowsIndex.Count - 1 To 0 Step -1
                            If Me.RowPivotRanges.Count > 0 Then
                                mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.RemoveFromSetExpression(RowsIndex(CountFixedRowsPivotRanges), MyMode, True), Cydalio.Olap.Data.PivotRanges)
                            End If
                            Me.Rows.Remove(RowsIndex(CountFixedRowsPivotRanges))
                        Next
                        Me.UpdateRowSetExpressions()
                        mvarCalculatedRowCols = CType(RemoveFromCalcColsExpression(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                    End If
                End If
            Case PivotShowMode.PercentOfParentColumn, PivotShowMode.PercentOfColumnSet
                ' This branch mirrors the row branch, using FixedColsCount,
                ' mvarFixedColPivotRanges and UpdateColSetExpressions.
                If Me.Cols.Count > StartCol Then
                    ColsIndex = New List(Of Integer)
                    For ColNum = StartCol To Me.Cols.Count - 1
                        If Me.Cols(ColNum).UserData IsNot Nothing AndAlso Me.Cols(ColNum).UserData.GetType Is GetType(CalculatedRowCol) Then
                            If CType(Me.Cols(ColNum).UserData, CalculatedRowCol).ShowMode = MyMode Then
                                ColsIndex.Add(ColNum)
                            End If
                        End If
                    Next
                    If ColsIndex.Count = 1 Then
                        For Each ColIndex In ColsIndex
                            If Me.ColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.RemoveFromSetExpression(ColIndex, MyMode, True), Cydalio.Olap.Data.PivotRanges)
                            End If
                            Me.Cols.Remove(ColIndex)
                        Next
                        Me.UpdateColSetExpressions()
                        mvarCalculatedRowCols = CType(RemoveFromCalcColsExpression(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                    ElseIf ColsIndex.Count > 1 Then
                        ' The same descending order as for rows keeps the earlier collected column
                        ' indices valid.
                        For CountFixedColsPivotRanges = ColsIndex.Count - 1 To 0 Step -1
                            If Me.ColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.RemoveFromSetExpression(ColsIndex(CountFixedColsPivotRanges), MyMode, True), Cydalio.Olap.Data.PivotRanges)
                            End If
                            Me.Cols.Remove(ColsIndex(CountFixedColsPivotRanges))
                        Next
                        Me.UpdateColSetExpressions()
                        mvarCalculatedRowCols = CType(RemoveFromCalcColsExpression(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                    End If
                End If
        End Select
    End Sub

End Class
