' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod

' Moved out of DialogParallelPeriod.7.vb: the C1FlexMemberFilter grid handlers (no handler wires them; that grid is never created)
' and OnButtonAddFilter, written for another designer (btnAddFilter, btnRemoveFilter, btnOk, SetLevel, VerifyRangeMember) and
' member model (Value/Key of a range member, parallel_current); DialogParallelPeriod.Gaps.vb adds a row on LabelAddFilter.

    Private Sub C1FlexMemberFilter_BeforeEdit(sender As Object, e As RowColEventArgs)
        ' Column 0 holds the row number and is never edited. Columns 1 to 3 reload their lists
        ' from the shared strings before each edit, and column 4 is locked on Single rows.
        Select Case e.Col
            Case 0
                e.Cancel = True
            Case 1
                C1FlexMemberFilter.Cols(1).ComboList = mvarLevelNames
            Case 2
                C1FlexMemberFilter.Cols(2).ComboList = mvarNumbers
            Case 3
                C1FlexMemberFilter.Cols(3).ComboList = mvarOptions
            Case 4
                If CStr(C1FlexMemberFilter.Item(e.Row, 3)) = "Single" Then
                    e.Cancel = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' After a cell change, SetLevel runs before VerifyRangeMember, the same order every handler
    ''' here uses.
    ''' </summary>
    Private Sub C1FlexMemberFilter_CellChanged(sender As Object, e As RowColEventArgs)
        SetLevel()
        VerifyRangeMember()
    End Sub

    Private Sub C1FlexMemberFilter_ComboCloseUp(sender As Object, e As RowColEventArgs)
        ' The close-up is cancelled before the same SetLevel and VerifyRangeMember pair runs.
        e.Cancel = True
        SetLevel()
        VerifyRangeMember()
    End Sub

    Private Sub C1FlexMemberFilter_LeaveCell(sender As Object, e As EventArgs)
        SetLevel()
        VerifyRangeMember()
    End Sub

    Private Sub C1FlexMemberFilter_RowColChange(sender As Object, e As EventArgs)
        ' Editing is switched off on every move. It is turned back on for data-row columns 1 to 3,
        ' and for column 4 only on Aggregate rows, where the editor opens at once.
        C1FlexMemberFilter.AllowEditing = False
        If C1FlexMemberFilter.Row > 0 Then
            If C1FlexMemberFilter.Col > 0 Then
                ' Any open editor is committed before editing is switched back on for the new
                ' cell.
                C1FlexMemberFilter.FinishEditing()
                If C1FlexMemberFilter.Col <= 3 Then
                    C1FlexMemberFilter.AllowEditing = True
                ElseIf C1FlexMemberFilter.Col = 4 Then
                    If CStr(C1FlexMemberFilter.Item(C1FlexMemberFilter.Row, 3)) = "Aggregate" Then
                        C1FlexMemberFilter.AllowEditing = True
                        C1FlexMemberFilter.StartEditing(C1FlexMemberFilter.Row, C1FlexMemberFilter.Col)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub C1FlexMemberFilter_StartEdit(sender As Object, e As RowColEventArgs)
        ' This repeats the BeforeEdit guard, so a Single row's name cannot be edited whichever
        ' event starts the edit.
        If e.Col = 4 Then
            If CStr(C1FlexMemberFilter.Item(e.Row, 3)) = "Single" Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends one row numbered by its index, defaulting to mvarLevel's text, lag "1" and Single.
    ''' When mvarDefaultAction is parallel_current, the row becomes Aggregate and gets a generated
    ''' name.
    ''' </summary>
    Private Sub OnButtonAddFilter(sender As Object, e As EventArgs)
        Dim intNewRow As Integer
        Dim intNumber As Integer
        Dim strLevelName As String
        With C1FlexMemberFilter
            ' Updates are batched between BeginUpdate and EndUpdate, so the grid repaints once
            ' after all cells are set.
            .BeginUpdate()
            .Rows.Count = .Rows.Count + 1
            .Item(.Rows.Count - 1, 0) = .Rows.Count - 1
            intNewRow = .Rows.Count - 1
            .Item(intNewRow, 1) = mvarLevel.ToString()
            .Item(intNewRow, 2) = "1"
            .Item(intNewRow, 3) = "Single"
            .Item(intNewRow, 4) = VALUE_NOT_APPLICABLE
            If mvarDefaultAction = ParallelPeriodOption.parallel_current Then
                .Item(intNewRow, 3) = "Aggregate"
                If mvarMember IsNot Nothing Then
                    If IsPTDDefined Then
                        If mvarPTDLevel IsNot Nothing Then
                            .Item(intNewRow, 4) = "PP_" & mvarLevel.ToString() & "_" & CStr(.Item(intNewRow, 2)) & " " & mvarMember.ToString() & "_" & mvarPTDLevel.ToString() & "TD"
                        Else
                            .Item(intNewRow, 4) = "PP_" & mvarLevel.ToString() & "_" & mvarMember.ToString() & "_" & CStr(.Item(intNewRow, 2))
                        End If
                    Else
                        .Item(intNewRow, 4) = "PP_" & mvarLevel.ToString() & "_" & mvarMember.ToString() & "_" & CStr(.Item(intNewRow, 2))
                    End If
                End If
                If mvarRangeMember IsNot Nothing Then
                    ' When mvarRangeMember is set, the name uses its Value and Key in place of the
                    ' member text, and it overwrites the name built from mvarMember.
                    .Item(intNewRow, 4) = "PP_" & mvarLevel.ToString() & "_" & CStr(.Item(intNewRow, 2)) & "_" & mvarRangeMember.Value.ToString() & "_" & mvarRangeMember.Key.ToString()
                End If
            End If
            ' Rows after the first copy the level and option from row 1. Their lag is row 1's lag
            ' times the new row index, capped at 100: a row 1 lag of 2 gives 6 in row 3, and 40
            ' gives 120, capped to 100. A non-numeric row 1 lag counts as 1.
            If intNewRow > 1 Then
                intNumber = 1
                strLevelName = mvarLevel.ToString()
                strLevelName = Trim(CStr(C1FlexMemberFilter.Item(1, 1)))
                If IsNumeric(Trim(CStr(.Item(1, 2)))) Then
                    intNumber = CInt(Trim(CStr(.Item(1, 2))))
                End If
                intNumber = intNumber * intNewRow
                If intNumber > 100 Then
                    intNumber = 100
                End If
                .Item(intNewRow, 1) = strLevelName
                .Item(intNewRow, 2) = intNumber.ToString()
                .Item(intNewRow, 3) = CStr(.Item(1, 3))
                If CStr(.Item(intNewRow, 3)) = "Aggregate" Then
                    If mvarMember IsNot Nothing Then
                        If IsPTDDefined Then
                            If mvarPTDLevel IsNot Nothing Then
                                .Item(intNewRow, 4) = "PP_" & Trim(CStr(C1FlexMemberFilter.Item(intNewRow, 1))) & "_" & CStr(.Item(intNewRow, 2)) & " " & mvarMember.ToString() & "_" & mvarPTDLevel.ToString() & "TD"
                            Else
                                .Item(intNewRow, 4) = "PP_" & Trim(CStr(C1FlexMemberFilter.Item(intNewRow, 1))) & "_" & mvarMember.ToString() & "_" & CStr(.Item(intNewRow, 2))
                            End If
                        Else
                            .Item(intNewRow, 4) = "PP_" & Trim(CStr(C1FlexMemberFilter.Item(intNewRow, 1))) & "_" & mvarMember.ToString() & "_" & CStr(.Item(intNewRow, 2))
                        End If
                    End If
                    If mvarRangeMember IsNot Nothing Then
                        .Item(intNewRow, 4) = "PP_" & Trim(CStr(C1FlexMemberFilter.Item(intNewRow, 1))) & "_" & CStr(.Item(intNewRow, 2)) & "_" & mvarRangeMember.Value.ToString() & "_" & mvarRangeMember.Key.ToString()
                    End If
                End If
            End If
            ' The new row becomes the current row.
            .Row = intNewRow
            .EndUpdate()
        End With
        ' Adding stays enabled while the new row's index is below MAX_FILTER_CONDITIONS. Removing
        ' and OK are enabled because at least one row now exists.
        btnAddFilter.Enabled = intNewRow < MAX_FILTER_CONDITIONS
        btnRemoveFilter.Enabled = True
        btnOk.Enabled = True
        SetLevel()
        VerifyRangeMember()
    End Sub
End Class
End Namespace
