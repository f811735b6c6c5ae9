' Context-menu handlers for the hierarchy design dialog that attach parallel periods or a
' last-periods lag to the member held by the selected list item. Each handler accepts only a
' sender of exact type ToolStripMenuItem with a non-empty Tag. It branches on the Tag's exact
' runtime type, shows a modal dialog and disposes it afterwards. On confirmation it writes a new
' or edited member object back into mvarSelectedListMember. That field must already point at the
' item being edited, and the write-back is skipped when it is Nothing or its ListView is Nothing.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Namespace Win.OLAP.Source
    Partial Public Class DialogDesignHierarchy
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements IColorSchema, ISuperToolTip

        ''' <summary>
        ''' Opens the parallel-period dialog for the member in the menu item's Tag and stores the
        ''' result on the selected list item, updating both its Tag and its displayed caption.
        ''' </summary>
        Private Sub OnParallelPeriodClick(ByVal MySender As Object, ByVal e As System.EventArgs)
            Dim aMenu As ToolStripMenuItem
            Dim aParallelPeriods As CVParallelPeriods
            Dim aLastMemberOfMtrp As Member
            Dim aDlg As DialogParallelPeriod
            Dim aTimeMember As CVTimeMember
            Dim aParallelPeriod As CVParallelPeriods
            Dim aPeriodFound As Boolean
            Dim aTimeMember2 As CVTimeMember
            Dim aDlg2 As DialogParallelPeriod
            Dim aParallelPeriod2 As CVParallelPeriods
            Dim aRangeMember As CVRangeMember
            Dim bol_RangeMemberFound As Boolean
            Dim aDlg3 As DialogParallelPeriod

            If MySender Is Nothing Then Exit Sub
            ' GetType() Is compares exact types, so a class derived from ToolStripMenuItem is
            ' rejected here as well.
            If Not (MySender.GetType() Is GetType(ToolStripMenuItem)) Then Exit Sub
            aMenu = CType(MySender, ToolStripMenuItem)
            If aMenu Is Nothing Then Exit Sub
            If aMenu.Tag Is Nothing Then Exit Sub
            If IsNothing(aMenu.Tag) Then Exit Sub

            ' Cases are tested in order and compare exact types, so a Tag whose type only derives
            ' from one of these matches no case and the click does nothing.
            Select Case True
                Case aMenu.Tag.GetType() Is GetType(Member)
                    aLastMemberOfMtrp = CType(aMenu.Tag, Member)
                    aParallelPeriods = Nothing
                    aDlg = New DialogParallelPeriod(aLastMemberOfMtrp, Me.ColorSchema)
                    Try
                        aDlg.ShowDialog(Me)
                        If aDlg.DialogOk Then
                            aParallelPeriods = CType(aDlg.CVParallelPeriods, CVParallelPeriods)
                        End If
                    Finally
                        ' The Finally disposes the dialog even if ShowDialog throws; the result
                        ' has already been copied out of the dialog by then.
                        If aDlg IsNot Nothing Then
                            aDlg.Dispose()
                        End If
                    End Try

                    ' Cancelling or confirming an empty selection leaves the list item untouched;
                    ' a plain Member is wrapped in a new CVTimeMember only when at least one
                    ' period was chosen.
                    If aParallelPeriods IsNot Nothing AndAlso aParallelPeriods.Count > 0 Then
                        aTimeMember = New CVTimeMember(aLastMemberOfMtrp)
                        aTimeMember.ParallelPeriods = aParallelPeriods
                        ' A list item whose ListView is Nothing is no longer shown in a list, so
                        ' it is not updated.
                        If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                            mvarSelectedListMember.Tag = aTimeMember
                            mvarSelectedListMember.Text = aTimeMember.Caption
                        End If
                    End If

                ' A CVMember Tag is matched here on purpose and left unchanged, so it never
                ' reaches the later cases.
                Case aMenu.Tag.GetType() Is GetType(CVMember)

                ' An existing CVTimeMember is edited in place rather than replaced.
                Case aMenu.Tag.GetType() Is GetType(CVTimeMember)
                    aTimeMember2 = CType(aMenu.Tag, CVTimeMember)
                    aParallelPeriod = Nothing
                    aPeriodFound = False
                    aDlg2 = New DialogParallelPeriod(aTimeMember2, Me.ColorSchema)
                    Try
                        aDlg2.ShowDialog(Me)
                        If aDlg2.DialogOk Then
                            aParallelPeriod = CType(aDlg2.CVParallelPeriods, CVParallelPeriods)
                            ' aPeriodFound tells "OK with an empty result" apart from "cancelled",
                            ' because aParallelPeriod alone can't show the difference.
                            aPeriodFound = True
                        End If
                    Finally
                        If aDlg2 IsNot Nothing Then
                            aDlg2.Dispose()
                        End If
                    End Try

                    If aParallelPeriod IsNot Nothing AndAlso aParallelPeriod.Count > 0 Then
                        aTimeMember2.ParallelPeriods = aParallelPeriod
                        If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                            mvarSelectedListMember.Tag = aTimeMember2
                            mvarSelectedListMember.Text = aTimeMember2.Caption
                        End If
                    ElseIf aPeriodFound Then
                        ' If the user confirms with zero periods (Count = 0 and aPeriodFound =
                        ' True), the member's existing periods are cleared and its caption is
                        ' refreshed.
                        aTimeMember2.ParallelPeriods.Clear()
                        If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                            mvarSelectedListMember.Tag = aTimeMember2
                            mvarSelectedListMember.Text = aTimeMember2.Caption
                        End If
                    End If

                Case aMenu.Tag.GetType() Is GetType(CVRangeMember)
                    aRangeMember = CType(aMenu.Tag, CVRangeMember)
                    aParallelPeriod2 = Nothing
                    bol_RangeMemberFound = False
                    aDlg3 = New DialogParallelPeriod(aRangeMember, Me.ColorSchema)
                    Try
                        aDlg3.ShowDialog(Me)
                        If aDlg3.DialogOk Then
                            aParallelPeriod2 = CType(aDlg3.CVParallelPeriods, CVParallelPeriods)
                            ' The range is taken from the dialog on every confirmation, even when
                            ' the period list ends up empty.
                            aRangeMember.Range = aDlg3.Range
                            bol_RangeMemberFound = True
                        End If
                    Finally
                        If aDlg3 IsNot Nothing Then
                            aDlg3.Dispose()
                        End If
                    End Try

                    If aParallelPeriod2 IsNot Nothing AndAlso aParallelPeriod2.Count > 0 Then
                        aRangeMember.ParallelPeriods = aParallelPeriod2
                        If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                            mvarSelectedListMember.Tag = aRangeMember
                            mvarSelectedListMember.Text = aRangeMember.Caption
                        End If
                    ElseIf bol_RangeMemberFound Then
                        ' As with time members, confirming with no periods clears the range
                        ' member's existing periods while keeping the new range.
                        aRangeMember.ParallelPeriods.Clear()
                        If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                            mvarSelectedListMember.Tag = aRangeMember
                            mvarSelectedListMember.Text = aRangeMember.Caption
                        End If
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Asks for a lag count and replaces the selected list item's Tag with a CVMember set to
        ''' LastPeriods; only a Tag of exact type Member is handled.
        ''' </summary>
        Private Sub OnLastPeriodsClick(ByVal MySender As Object, ByVal e As EventArgs)
            Dim aMenu As ToolStripMenuItem
            Dim aNumberOfLags As Integer
            Dim aLastMember As Member
            Dim aFillLevelGaps As Boolean
            Dim aDlg As DialogSelectLag
            Dim aPeriod As CVMember

            If MySender Is Nothing Then Exit Sub
            If Not (MySender.GetType() Is GetType(ToolStripMenuItem)) Then Exit Sub
            aMenu = CType(MySender, ToolStripMenuItem)
            If aMenu Is Nothing Then Exit Sub
            If aMenu.Tag Is Nothing Then Exit Sub
            If IsNothing(aMenu.Tag) Then Exit Sub

            Select Case True
                Case aMenu.Tag.GetType() Is GetType(Member)
                    aLastMember = CType(aMenu.Tag, Member)
                    ' Defaults keep the list item unchanged if the dialog is cancelled or throws.
                    aNumberOfLags = 0
                    aFillLevelGaps = False

                    aDlg = New DialogSelectLag(Me.ColorSchema)
                    Try
                        aDlg.ShowDialog(Me)
                        If aDlg.DialogOk Then
                            ' aFillLevelGaps serves only as the confirmation flag; aNumberOfLags
                            ' stays 0 unless OK was pressed.
                            aFillLevelGaps = True
                            aNumberOfLags = aDlg.Lags
                        End If
                    Finally
                        If aDlg IsNot Nothing Then
                            aDlg.Dispose()
                        End If
                    End Try

                    If aFillLevelGaps Then
                        aPeriod = New CVMember(aLastMember, MemberOption.LastPeriods)
                        aPeriod.NumberOfLags = aNumberOfLags
                        If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                            ' Only the Tag is replaced here; unlike the parallel-period handler,
                            ' the item's Text is left as it was.
                            mvarSelectedListMember.Tag = aPeriod
                        End If
                    End If
            End Select
        End Sub
    End Class
End Namespace
