' Removes the calculated rows or columns that a given show mode added to the pivot grid.
' OnRemoveMin scans rows from the bottom pivot row index, or columns from the left pivot column
' index. It collects the indexes whose UserData is a CalculatedRowCol of that mode. It then drops
' each one from the fixed pivot ranges, if there are any, and from the grid, refreshes the layout,
' and removes that mode's entries from the calculated collection.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Properties"

#End Region

#Region "Private Mehods"


    ''' <summary>
    ''' Modes other than the two row modes and two column modes match no case, so nothing changes.
    ''' </summary>
    Private Sub OnRemoveMin(ByVal MyMode As PivotShowMode)
        ' These indexes are where the scans start, so rows above RowMin and columns left of ColMin
        ' are never examined.
        Dim ColMin As Integer = Me.PivotColumnLeftIndex
        Dim RowMin As Integer = Me.PivotRowBottomIndex
        Dim SelectedRowPivotRanges As List(Of Integer)
        Dim SelectedColPivotRanges As List(Of Integer)

        Dim I As Integer
        Dim Counter As Integer
        Dim K As Integer

        Select Case MyMode
            Case PivotShowMode.MinRows, PivotShowMode.MaxRows
                ' Collect the calculated rows of this mode.
                If Me.Rows.Count <= RowMin Then
                    Exit Sub
                End If
                SelectedRowPivotRanges = New List(Of Integer)
                For Counter = RowMin To Me.Rows.Count - 1
                    If Me.Rows(Counter).UserData IsNot Nothing Then
                        ' The exact type test means a subclass of CalculatedRowCol stored in
                        ' UserData would not be collected.
                        If Me.Rows(Counter).UserData.GetType Is GetType(CalculatedRowCol) Then
                            If CType(Me.Rows(Counter).UserData, CalculatedRowCol).Mode = MyMode Then
                                SelectedRowPivotRanges.Add(Counter)
                            End If
                        End If
                    End If
                Next

                ' With one match there is no index shifting to worry about, so a plain loop is
                ' enough.
                If SelectedRowPivotRanges.Count = 1 Then
                    For Each I In SelectedRowPivotRanges
                        If Me.FixedRowPivotRanges.Count > 0 Then
                            ' The range collection is updated before the grid row is removed, so
                            ' both use the same index.
                            mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.RemoveRange(I, MyMode, True), PivotRanges)
                        End If
                        Me.Rows.Remove(I)
                    Next
                    Me.RefreshRowLayout()
                    ' The mode's calculated entries are dropped once, after all rows are gone; if
                    ' no rows matched, neither branch runs and the collection keeps them.
                    mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveByMode(MyMode), CalculatedRowCols)
                ElseIf SelectedRowPivotRanges.Count >= 1 Then
                    ' Remove from the bottom up so the indexes stay valid.
                    For K = SelectedRowPivotRanges.Count - 1 To 0 Step -1
                        If Me.FixedRowPivotRanges.Count > 0 Then
                            mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.RemoveRange(SelectedRowPivotRanges.Item(K), MyMode, True), PivotRanges)
                        End If
                        ' For matches at 5 and 8, K runs 1 then 0, so row 8 goes first and row 5
                        ' still points at the right row.
                        Me.Rows.Remove(SelectedRowPivotRanges.Item(K))
                    Next
                    Me.RefreshRowLayout()
                    mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveByMode(MyMode), CalculatedRowCols)
                End If

            ' This mirrors the row case on the column axis, but it shares the same
            ' mvarCalculatedRowCols collection.
            Case PivotShowMode.MinColumns, PivotShowMode.MaxColumns
                ' Collect the calculated columns of this mode.
                If Me.Cols.Count <= ColMin Then
                    Exit Sub
                End If
                SelectedColPivotRanges = New List(Of Integer)
                For Counter = ColMin To Me.Cols.Count - 1
                    If Me.Cols(Counter).UserData IsNot Nothing Then
                        If Me.Cols(Counter).UserData.GetType Is GetType(CalculatedRowCol) Then
                            If CType(Me.Cols(Counter).UserData, CalculatedRowCol).Mode = MyMode Then
                                SelectedColPivotRanges.Add(Counter)
                            End If
                        End If
                    End If
                Next

                If SelectedColPivotRanges.Count = 1 Then
                    For Each I In SelectedColPivotRanges
                        If Me.FixedColPivotRanges.Count > 0 Then
                            ' As with rows, the fixed column ranges are trimmed before the grid
                            ' column is removed, so both use the same index.
                            mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.RemoveRange(I, MyMode, True), PivotRanges)
                        End If
                        Me.Cols.Remove(I)
                    Next
                    Me.RefreshColLayout()
                    mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveByMode(MyMode), CalculatedRowCols)
                ElseIf SelectedColPivotRanges.Count > 1 Then
                    ' Remove from the right to the left so the indexes stay valid.
                    For K = SelectedColPivotRanges.Count - 1 To 0 Step -1
                        If Me.FixedColPivotRanges.Count > 0 Then
                            mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.RemoveRange(SelectedColPivotRanges.Item(K), MyMode, True), PivotRanges)
                        End If
                        Me.Cols.Remove(SelectedColPivotRanges.Item(K))
                    Next
                    Me.RefreshColLayout()
                    ' Entries are removed by mode, so every calculated entry of this mode goes,
                    ' even when it matched several columns.
                    mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveByMode(MyMode), CalculatedRowCols)
                End If
        End Select
    End Sub
#End Region



End Class
