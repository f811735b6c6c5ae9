' Removes calculated summary rows and columns, and other shown elements, from the pivot grid
' according to a show mode. OnRemoveAs picks the remover for the mode's calculation kind, then
' tidies the grid. If no data fields remain, it clears the whole pivot. It then refreshes the
' layout, re-shows the fixed rows and columns, and autosizes every row. OnRemoveSums finds the
' non-fixed columns or rows whose UserData is a CalculatedRowCol with the same ShowMode and
' deletes them from the grid. It also updates the shared fixed-range fields
' mvarFixedColPivotRanges and mvarFixedRowPivotRanges and drops matching entries from
' mvarCalculatedRowCols.
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' All work sits between SuspendPivotLayout and ResumePivotLayout, so the grid is laid out once
    ''' at the end rather than after each removal.
    ''' </summary>
    Protected Overrides Sub OnRemoveAs(ByVal MyMode As PivotShowMode)
        Me.SuspendPivotLayout()

        'remove all elements of the specified type
        Select Case MyMode
            ' Each Case groups the four placements of one calculation kind (rows top or bottom,
            ' columns left or right) and passes the exact mode on, so the handler decides between
            ' rows and columns itself. A mode matching no Case removes nothing but still gets the
            ' cleanup below.
            Case PivotShowMode.SUMROWSTOP, PivotShowMode.SUMROWSBOTTOM, PivotShowMode.SUMCOLSLEFT, PivotShowMode.SUMCOLSRIGHT
                OnRemoveSums(MyMode)
            Case PivotShowMode.AVGROWSTOP, PivotShowMode.AVGROWSBOTTOM, PivotShowMode.AVGCOLSLEFT, PivotShowMode.AVGCOLSRIGHT
                OnRemoveAverages(MyMode)
            Case PivotShowMode.MINROWSTOP, PivotShowMode.MINROWSBOTTOM, PivotShowMode.MINCOLSLEFT, PivotShowMode.MINCOLSRIGHT
                OnRemoveMinimums(MyMode)
            Case PivotShowMode.MAXROWSTOP, PivotShowMode.MAXROWSBOTTOM, PivotShowMode.MAXCOLSLEFT, PivotShowMode.MAXCOLSRIGHT
                OnRemoveMaximums(MyMode)
            Case PivotShowMode.COUNTROWSTOP, PivotShowMode.COUNTROWSBOTTOM, PivotShowMode.COUNTCOLSLEFT, PivotShowMode.COUNTCOLSRIGHT
                OnRemoveCounts(MyMode)
            Case PivotShowMode.SHAREROWSTOP, PivotShowMode.SHAREROWSBOTTOM, PivotShowMode.SHARECOLSLEFT, PivotShowMode.SHARECOLSRIGHT
                OnRemoveShares(MyMode)
            Case PivotShowMode.DIFFROWSTOP, PivotShowMode.DIFFROWSBOTTOM, PivotShowMode.DIFFCOLSLEFT, PivotShowMode.DIFFCOLSRIGHT
                OnRemoveDifferences(MyMode)
            Case PivotShowMode.RANKROWSTOP, PivotShowMode.RANKROWSBOTTOM, PivotShowMode.RANKCOLSLEFT, PivotShowMode.RANKCOLSRIGHT
                OnRemoveRanks(MyMode)
            Case PivotShowMode.ATTRIBUTE, PivotShowMode.FONT, PivotShowMode.VALUECOLOR, PivotShowMode.BACKCOLOR, PivotShowMode.ALARMLEVEL
                OnRemoveProperties(MyMode)
            Case PivotShowMode.CELLBUDGET, PivotShowMode.CATEGORY, PivotShowMode.LABEL, PivotShowMode.UNIT
                OnRemoveDescriptions(MyMode)
        End Select

        ' With the last data field gone, the data, row and column fields, calculations and fixed
        ' rows and columns are all cleared.
        If Me.DataFields.Count = 0 Then
            Me.ClearPivotData()
            Me.ClearRowFields()
            Me.ClearColFields()
            Me.ClearCalculations()
            Me.ClearFixedRows()
            Me.ClearFixedCols()
        End If

        Me.RefreshPivotLayout()

        'Show fixed rows and columns again
        For x As Integer = 0 To Me.FixedRowCount - 1
            Me.Rows(x).Visible = True
        Next
        For x As Integer = 0 To Me.FixedColCount - 1
            Me.Cols(x).Visible = True
        Next
        For x As Integer = 0 To Me.Rows.Count - 1
            Me.AutoSizeRow(x)
        Next

        Me.ResumePivotLayout()
    End Sub

    ''' <summary>
    ''' Acts only on the four SUM modes; any other mode leaves the grid and collections unchanged.
    ''' </summary>
    Private Sub OnRemoveSums(ByVal MyMode As PivotShowMode)
        '***********************************
        ' ANALYSE ROWS AND COLUMS FOR SUMS
        '***********************************

        Dim fc As Integer = Me.FixedColCount
        Dim fr As Integer = Me.FixedRowCount

        Select Case MyMode
            Case PivotShowMode.SUMCOLSLEFT, PivotShowMode.SUMCOLSRIGHT
                ' When only fixed columns exist, nothing is scanned and mvarCalculatedRowCols
                ' keeps its entries.
                If Me.Cols.Count > fc Then
                    Dim aCols As New List(Of Integer)
                    ' The scan starts at fc, so fixed header columns are never removed. The
                    ' exact-type test skips subclasses of CalculatedRowCol. The ShowMode match
                    ' means removing SUMCOLSLEFT leaves SUMCOLSRIGHT columns in place. Indices are
                    ' collected in ascending order.
                    For x As Integer = fc To Me.Cols.Count - 1
                        If Me.Cols(x).UserData IsNot Nothing AndAlso Me.Cols(x).UserData.GetType() Is GetType(CalculatedRowCol) AndAlso CType(Me.Cols(x).UserData, CalculatedRowCol).ShowMode = MyMode Then
                            aCols.Add(x)
                        End If
                    Next 'x

                    'Delete Fixed Cols Pointing to Sums
                    If aCols.Count = 1 Then
                        For Each p As Integer In aCols
                            ' The fixed-column ranges are adjusted before Cols.Remove(p), while p
                            ' still names the column being deleted; Remove returns the ranges
                            ' collection, which is cast back and stored.
                            If Me.FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.Remove(p, MyMode, True), PivotRanges)
                            End If
                            Me.Cols.Remove(p)
                        Next
                        Me.UpdateFixedCols()
                        ' After the grid columns go and the fixed columns are updated, every
                        ' definition with this mode is dropped from the calculated row and column
                        ' collection.
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveByShowMode(MyMode), CalculatedRowCols)
                    ElseIf aCols.Count > 1 Then
                        ' Deleting from the highest index down keeps the other collected indices
                        ' valid. With aCols = {3, 7}, removing 7 first leaves column 3 where it
                        ' was; removing 3 first would shift the old column 7 to index 6.
                        For x As Integer = aCols.Count - 1 To 0 Step -1
                            If Me.FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.Remove(aCols(x), MyMode, True), PivotRanges)
                            End If
                            Me.Cols.Remove(aCols(x))
                        Next
                        Me.UpdateFixedCols()
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveByShowMode(MyMode), CalculatedRowCols)
                    End If
                End If

            Case PivotShowMode.SUMROWSTOP, PivotShowMode.SUMROWSBOTTOM
                If Me.Rows.Count > fr Then
                    Dim aRows As New List(Of Integer)
                    ' Mirrors the column scan: fixed rows are skipped, and only CalculatedRowCol
                    ' rows with exactly this mode are collected.
                    For x As Integer = fr To Me.Rows.Count - 1
                        If Me.Rows(x).UserData IsNot Nothing AndAlso Me.Rows(x).UserData.GetType() Is GetType(CalculatedRowCol) AndAlso CType(Me.Rows(x).UserData, CalculatedRowCol).ShowMode = MyMode Then
                            aRows.Add(x)
                        End If
                    Next 'x

                    'Delete Fixed Rows Pointing to Sums
                    If aRows.Count = 1 Then
                        For Each p As Integer In aRows
                            If Me.FixedRowPivotRanges.Count > 0 Then
                                ' Fixed-row ranges are trimmed before the row itself is removed,
                                ' so the index still refers to the deleted row.
                                mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.Remove(p, MyMode, True), PivotRanges)
                            End If
                            Me.Rows.Remove(p)
                        Next
                        Me.UpdateFixedRows()
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveByShowMode(MyMode), CalculatedRowCols)
                    ElseIf aRows.Count >= 1 Then
                        ' Several matching rows are removed in descending index order for the same
                        ' reason as the columns, then the fixed rows and calculation definitions
                        ' are updated.
                        For x As Integer = aRows.Count - 1 To 0 Step -1
                            If Me.FixedRowPivotRanges.Count > 0 Then
                                mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.Remove(aRows(x), MyMode, True), PivotRanges)
                            End If
                            Me.Rows.Remove(aRows(x))
                        Next
                        Me.UpdateFixedRows()
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveByShowMode(MyMode), CalculatedRowCols)
                    End If
                End If
        End Select
    End Sub
End Class
