' Removes the calculated "percent in series" rows or columns of one show mode from the pivot grid.
' It scans the grid from the first data row or column. It collects each entry whose UserData is a
' CalculatedRowCol reporting that mode. It deletes those entries, together with their fixed pivot
' ranges when any exist. It then resets the headers and drops that mode's entries from
' mvarCalculatedRowCols, which serves both the row branch and the column branch.
Option Explicit On
Option Strict On
Option Infer Off

Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Pivot
Imports Cydalio.Common
Imports Cydalio.OlapServer.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Remove Percent in Series"
    ''' <summary>
    ''' Row-series modes act only on rows and column-series modes act only on columns; any other
    ''' mode matches no case and changes nothing.
    ''' </summary>
    Private Sub OnRemovePercentInSeries(ByVal MyMode As PivotShowMode)
        Dim FirstCol As Integer
        Dim FirstRow As Integer
        Dim ColIndexes As List(Of Integer)
        Dim RowIndexes As List(Of Integer)
        Dim ColNo As Integer
        Dim RowNo As Integer
        Dim i As Integer
        Dim j As Integer
        Dim IsCalculated As Boolean
        Dim CriteriaMet As Boolean

        With Me
            'Fetch the first data column and first data row
            FirstCol = .FirstDataCol
            FirstRow = .FirstDataRow

            Select Case MyMode
                Case PivotShowMode.PercentOfRowSeries, PivotShowMode.PercentDifferenceOfRowSeries
                    ' Without rows past the first data row there is nothing to scan, and the index
                    ' list is never created.
                    If .Rows.Count > FirstRow Then
                        RowIndexes = New List(Of Integer)

                        'Collect all calculated rows of this mode
                        For RowNo = FirstRow To .Rows.Count - 1
                            ' AndAlso keeps GetType from being called on Nothing, and the Is
                            ' comparison matches the exact type only, so a subclass of
                            ' CalculatedRowCol is not collected.
                            IsCalculated = .Rows(RowNo).UserData IsNot Nothing AndAlso .Rows(RowNo).UserData.GetType() Is GetType(CalculatedRowCol)
                            If IsCalculated Then
                                CriteriaMet = CType(.Rows(RowNo).UserData, CalculatedRowCol).GetPivotShowMode() = MyMode
                                If CriteriaMet Then
                                    RowIndexes.Add(RowNo)
                                End If
                            End If
                        Next

                        ' When nothing matched, neither branch runs, so headers, fixed ranges and
                        ' the calculated collection all stay as they were.
                        If RowIndexes.Count = 1 Then
                            For Each i In RowIndexes
                                If .FixedRowPivotRanges.Count > 0 Then
                                    ' The fixed pivot range is updated with the row's index before
                                    ' the row is removed, while that index still names the row.
                                    mvarFixedRowPivotRanges = CType(RemoveFixedPivotRange(mvarFixedRowPivotRanges, i, MyMode, True), PivotRanges)
                                End If
                                .Rows.Remove(i)
                            Next

                            ' Headers are reset once, after every removal, so they reflect the
                            ' final row layout.
                            Call .ResetRowHeaders()
                            mvarCalculatedRowCols = CType(RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                        ElseIf RowIndexes.Count >= 1 Then
                            'Remove from the last row backwards
                            For j = RowIndexes.Count - 1 To 0 Step -1
                                ' Removing backwards keeps the collected indexes valid; with
                                ' matches at 5 and 7, row 7 goes first and row 5 stays at 5,
                                ' whereas removing 5 first would shift row 7 to 6.
                                If .FixedRowPivotRanges.Count > 0 Then
                                    mvarFixedRowPivotRanges = CType(RemoveFixedPivotRange(mvarFixedRowPivotRanges, RowIndexes(j), MyMode, True), PivotRanges)
                                End If
                                .Rows.Remove(RowIndexes(j))
                            Next

                            Call .ResetRowHeaders()
                            mvarCalculatedRowCols = CType(RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                        End If
                    End If

                Case PivotShowMode.PercentOfColumnSeries, PivotShowMode.PercentDifferenceOfColumnSeries
                    ' The column branch mirrors the row branch, using the fixed column ranges and
                    ' column header reset.
                    If .Cols.Count > FirstCol Then
                        ColIndexes = New List(Of Integer)

                        'Collect all calculated columns of this mode
                        For ColNo = FirstCol To .Cols.Count - 1
                            ' This uses the same exact-type test as for rows, so only
                            ' CalculatedRowCol itself qualifies, never a subclass.
                            IsCalculated = .Cols(ColNo).UserData IsNot Nothing AndAlso .Cols(ColNo).UserData.GetType() Is GetType(CalculatedRowCol)
                            If IsCalculated Then
                                CriteriaMet = CType(.Cols(ColNo).UserData, CalculatedRowCol).GetPivotShowMode() = MyMode
                                If CriteriaMet Then
                                    ColIndexes.Add(ColNo)
                                End If
                            End If
                        Next

                        If ColIndexes.Count = 1 Then
                            For Each i In ColIndexes
                                If .FixedColPivotRanges.Count > 0 Then
                                    ' The column's index is passed while it still points at the
                                    ' column being removed.
                                    mvarFixedColPivotRanges = CType(RemoveFixedPivotRange(mvarFixedColPivotRanges, i, MyMode, True), PivotRanges)
                                End If
                                .Cols.Remove(i)
                            Next

                            Call .ResetColHeaders()
                            mvarCalculatedRowCols = CType(RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                        ElseIf ColIndexes.Count > 1 Then
                            'Remove from the last column backwards
                            For j = ColIndexes.Count - 1 To 0 Step -1
                                If .FixedColPivotRanges.Count > 0 Then
                                    ' Iterating from the last collected index keeps lower indexes
                                    ' stable; with matches at 3 and 4, column 4 is removed before
                                    ' column 3.
                                    mvarFixedColPivotRanges = CType(RemoveFixedPivotRange(mvarFixedColPivotRanges, ColIndexes(j), MyMode, True), PivotRanges)
                                End If
                                .Cols.Remove(ColIndexes(j))
                            Next

                            Call .ResetColHeaders()
                            ' The matching definitions leave the same collection used by the row
                            ' branch.
                            mvarCalculatedRowCols = CType(RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode), CalculatedRowCols)
                        End If
                    End If
            End Select
        End With
    End Sub
#End Region

End Class
