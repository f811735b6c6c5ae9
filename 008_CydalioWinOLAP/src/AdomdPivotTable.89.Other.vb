' Works out whether a grid cell is drawn as highlighted, and keeps the list of selected ranges up
' to date after each selection change. OnAfterSelChange uses the modifier keys. Shift drops the
' last range, Control adds the member-like object under the cursor to SelectedMembers, and a plain
' change clears an existing multi-selection. It then appends the new range, widened to the
' covering pivot range when PivotData supplies one. IsCellHighlighted reads the same
' SelectedRanges collection, so its answer follows whatever the last selection change left there.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports System.Windows.Forms

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    ''' <summary>
    ''' The order of the checks matters. A visible chart turns all highlighting off. A selected cell
    ''' wins next. The cursor cell returns False while the focus rectangle shows on a focused grid,
    ''' or while an editor is open. Otherwise the cursor cell falls through to the range test like
    ''' any other cell.
    ''' </summary>
    Public Function IsCellHighlighted(ByVal MyRow As Integer, ByVal MyCol As Integer) As Boolean

        Dim bcheck As Boolean = False
        Dim bcheck2 As Boolean = False

        bcheck2 = IsChartVisible
        If bcheck2 Then
            Return False
        End If

        bcheck = IsCellSelected(MyRow, MyCol)
        bcheck2 = bcheck
        If bcheck2 Then
            Return True
        End If

        bcheck2 = IsCellCursor(MyRow, MyCol)
        If bcheck2 Then
            If FocusRect <> FocusRectEnum.None AndAlso Focused Then
                Return False
            End If

            If Editor IsNot Nothing Then
                Return False
            End If
        End If

        ' For example, a cell at row 3, column 2 inside a stored range of rows 1 to 5 and columns
        ' 1 to 4 returns True. With no stored ranges the result is False.
        For Each ret As CellRange In SelectedRanges
            bcheck = ret.Contains(MyRow, MyCol)

            If bcheck Then
                Return True
            End If

        Next

        Return False

    End Function

    Protected Overrides Sub OnAfterSelChange(ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)

        Dim mymemberarr As Object
        Dim bcheck As Boolean
        Dim hasRange As Boolean
        Dim prange As PivotRange
        Dim mselect As CellRange
        Dim mykeys As Keys
        Dim isShift As Boolean

        MyBase.OnAfterSelChange(e)

        mvarKeyControl = False
        mykeys = Control.ModifierKeys
        ' This is an equality test, so Shift together with Control matches neither the Shift
        ' branch nor the Control branch and falls to the plain-selection branch.
        isShift = mykeys = Keys.Shift

        If isShift Then
            If SelectedRanges.Count > 0 Then
                ' Drops the range that Shift is extending, so the new range appended below
                ' replaces it instead of stacking a copy.
                SelectedRanges.RemoveAt(SelectedRanges.Count - 1)
            End If

        ElseIf mykeys = Keys.Control Then

            mvarKeyControl = True

            ' The object comes from the cursor cell, not from e.NewRange. Only the exact types
            ' listed below are collected, because GetType() Is does not match derived types.
            mymemberarr = GetUserData(Row, Col)
            If mymemberarr IsNot Nothing Then
                bcheck = True
                Select Case True
                    Case mymemberarr.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member),
                         mymemberarr.GetType() Is GetType(PivotMember),
                         mymemberarr.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy),
                         mymemberarr.GetType() Is GetType(Cydalio.Connectors.Olap.Level),
                         mymemberarr.GetType() Is GetType(Cydalio.Connectors.Olap.Member),
                         mymemberarr.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                    Case Else
                        bcheck = False
                End Select

                If bcheck Then
                    SelectedMembers.Add(mymemberarr)
                End If
            End If

        Else

            ' Each old range is invalidated before the clear, so its cells are repainted without
            ' the highlight.
            If AllowMultiSelect AndAlso IsMultiSelected Then
                For Each m1 As CellRange In SelectedRanges
                    Invalidate(m1)
                Next
                SelectedRanges.Clear()
            End If

        End If

        mselect = e.NewRange
        If mselect.IsValid Then
            hasRange = False
            If PivotData.Count > 0 Then
                ' When PivotData maps the grid range to a pivot range, that range's bounds replace
                ' e.NewRange. If the mapped cell range is invalid, hasRange is still True, so
                ' nothing at all is added for this change.
                prange = PivotData.GetPivotRange(e.NewRange.r1, e.NewRange.r2, e.NewRange.c1, e.NewRange.c2)
                hasRange = prange IsNot Nothing
                If hasRange Then
                    Dim r As CellRange = GetCellRange(prange.TopRow, prange.LeftCol, prange.BottomRow, prange.RightCol)
                    If r.IsValid Then
                        SelectedRanges.Add(r)
                    End If
                End If
            End If

            If Not hasRange Then
                SelectedRanges.Add(e.NewRange)
            End If
        End If

        ' A single range needs no extra repaint here. With two or more ranges, every stored range
        ' is invalidated so all of them redraw highlighted.
        If Not SelectedRanges.Count > 1 Then
            Return
        End If

        For Each m2 As CellRange In SelectedRanges
            Invalidate(m2)
        Next

    End Sub

End Class
