Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports System.Windows.Forms

''' <summary>
''' Pivot grid over ADOMD data. It turns the total and average options into parser properties
''' and keeps extra selected ranges and Ctrl-picked members for multi-range highlighting.
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


    ''' <summary>
    ''' With myCheck False the parser is rebuilt but the query is not run again.
    ''' </summary>
    Protected Overrides Sub OnInsertPropertyChanged(Optional ByVal myCheck As Boolean = True)

        Dim keystr As String
        Dim bcheck As Boolean
        bcheck = ParserBuilder Is Nothing
        If bcheck Then
            Return
        End If

        ' The set is rebuilt from scratch, so only options that are currently True end up as
        ' properties.
        ParserBuilder.Properties.Clear()

        bcheck = InsertSumTop
        If bcheck Then
            ParserBuilder.Properties.Add("InsertSumTop", GetType(Boolean), True)
        End If
        bcheck = InsertSumBottom
        If bcheck Then
            ParserBuilder.Properties.Add("InsertSumBottom", GetType(Boolean), True)
        End If
        bcheck = InsertSumLeft
        If bcheck Then
            ParserBuilder.Properties.Add("InsertSumLeft", GetType(Boolean), True)
        End If
        bcheck = InsertSumRight
        If bcheck Then
            ParserBuilder.Properties.Add("InsertSumRight", GetType(Boolean), True)
        End If
        bcheck = InsertAverageTop
        If bcheck Then
            ParserBuilder.Properties.Add("InsertAverageTop", GetType(Boolean), True)
        End If
        bcheck = InsertAverageBottom
        If bcheck Then
            ParserBuilder.Properties.Add("InsertAverageBottom", GetType(Boolean), True)
        End If
        bcheck = InsertAverageLeft
        If bcheck Then
            ParserBuilder.Properties.Add("InsertAverageLeft", GetType(Boolean), True)
        End If
        bcheck = InsertAverageRight
        If bcheck Then
            ParserBuilder.Properties.Add("InsertAverageRight", GetType(Boolean), True)
        End If

        ' Build must follow the property adds so the query reflects the current options.
        ParserBuilder.Build()

        bcheck = myCheck
        If bcheck Then
            keystr = String.Empty
            keystr = mvarParserBuilder.Query
            ' A null or empty query skips execution.
            bcheck = Not String.IsNullOrEmpty(keystr)
            If bcheck Then
                ExecuteQuery(keystr, False)
            End If
        End If

    End Sub



    Protected Overrides Sub OnAfterSelChange(ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)

        Dim mymemberarr As Object
        Dim bcheck As Boolean
        Dim hasRange As Boolean
        Dim prange As PivotRange
        Dim mselect As CellRange
        Dim mykeys As Keys
        Dim isShift As Boolean

        MyBase.OnAfterSelChange(e)

        ' This is reset on every change, so it stays True only after a Ctrl selection.
        mvarKeyControl = False
        mykeys = Control.ModifierKeys
        ' Exact comparison: Shift+Ctrl equals neither Keys.Shift nor Keys.Control, so it takes
        ' the plain-click branch.
        isShift = mykeys = Keys.Shift

        If isShift Then
            ' The new range is still added below, so Shift replaces the last range. An empty
            ' list is left as is.
            If SelectedRanges.Count > 0 Then
                SelectedRanges.RemoveAt(SelectedRanges.Count - 1)
            End If

        ElseIf mykeys = Keys.Control Then

            mvarKeyControl = True

            ' The member comes from the cursor cell, not from e.NewRange.
            mymemberarr = GetUserData(Row, Col)
            If mymemberarr IsNot Nothing Then
                bcheck = True
                ' GetType() Is matches exact types only, so subclasses are not collected.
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

            ' Invalidate before Clear so the old highlights get repainted.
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
            ' A selection inside pivot data grows to its whole pivot range. If that range maps
            ' to an invalid cell range, hasRange is still True and nothing is added.
            If PivotData.Count > 0 Then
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

        ' With one range, repainting is left to the base grid.
        If Not SelectedRanges.Count > 1 Then
            Return
        End If

        For Each m2 As CellRange In SelectedRanges
            Invalidate(m2)
        Next

    End Sub


End Class
