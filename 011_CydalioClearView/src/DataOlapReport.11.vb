' Handles two context-menu commands of the report list that attach time comparisons to the member
' stored in a clicked menu item's Tag. Each handler reads the Tag, opens a modal dialog and, when
' the user accepts, builds or updates a wrapper member that carries the chosen parallel periods or
' lag. The result replaces the Tag, and in one handler the caption, of the list item held in
' mvarSelectedListMember, which both handlers share. Each handler ends by asking mvarOwner to
' refresh its data, so the menu item must be created with a Member, CVTimeMember or CVRangeMember
' in its Tag.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source

Partial Public Class DataOlapReport
    Inherits ListView

    ''' <summary>
    ''' Picks a dialog path by the exact runtime type of the Tag. A plain Member is wrapped in a new
    ''' CVTimeMember, while existing CVTimeMember and CVRangeMember objects are changed in place.
    ''' </summary>
    Private Sub OnParallelPeriodClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mnuSubItem As ToolStripMenuItem
        Dim ParallelPeriods As CVParallelPeriods
        Dim membDestination As Member
        Dim dlgParallelPeriod As DialogParallelPeriod
        Dim cvMember As CVTimeMember
        Dim timePeriods As CVParallelPeriods
        Dim isCVPeriodMember As Boolean
        Dim timeMember As CVTimeMember
        Dim dlgTimePeriod As DialogParallelPeriod
        Dim rangePeriods As CVParallelPeriods
        Dim cvRangeMember As CVRangeMember
        Dim isCVRangeMember As Boolean
        Dim dlgRangePeriod As DialogParallelPeriod

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' The comparison is by exact type, so a class derived from ToolStripMenuItem is ignored.
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then Exit Sub
        'This line casts the click sender to a toolstrip menu item 
        mnuSubItem = CType(MySender, ToolStripMenuItem)

        If mnuSubItem Is Nothing Then Exit Sub
        If mnuSubItem.Tag Is Nothing Then Exit Sub
        If mnuSubItem.Tag Is Nothing Then Exit Sub

        ' Select Case True runs the first case whose condition is True. Each test compares exact
        ' types, so a Tag of any other type skips straight to the refresh at the end.
        Select Case True
            Case mnuSubItem.Tag.GetType() Is GetType(Member)
                membDestination = CType(mnuSubItem.Tag, Member)
                ParallelPeriods = Nothing

                ' The dialog is disposed in Finally so its window is released even if ShowDialog
                ' or reading the result throws.
                dlgParallelPeriod = New DialogParallelPeriod(membDestination, Me.ColorSchema)
                Try
                    dlgParallelPeriod.ShowDialog(Me)
                    If dlgParallelPeriod.Accepted Then
                        ParallelPeriods = CType(dlgParallelPeriod.SelectedParallelPeriod, CVParallelPeriods)
                    End If
                Finally
                    If Not (dlgParallelPeriod Is Nothing) Then dlgParallelPeriod.Dispose()
                End Try

                ' A missing or empty selection leaves the list item untouched; only a non-empty
                ' selection creates the wrapper.
                If Not (ParallelPeriods Is Nothing) AndAlso ParallelPeriods.Count > 0 Then
                    cvMember = New CVTimeMember(membDestination)
                    cvMember.ParallelPeriods = ParallelPeriods

                    'Update Date in UI (cvMember)
                    If Not (mvarSelectedListMember Is Nothing) AndAlso Not (mvarSelectedListMember.Tag Is Nothing) Then
                        ' Replacing the Tag means later clicks on this item take the CVTimeMember
                        ' branch rather than the Member branch.
                        mvarSelectedListMember.Tag = cvMember
                        mvarSelectedListMember.Text = cvMember.Caption
                    End If
                End If

            Case mnuSubItem.Tag.GetType() Is GetType(CVTimeMember)
                timeMember = CType(mnuSubItem.Tag, CVTimeMember)
                timePeriods = Nothing
                ' isCVPeriodMember records that the user accepted the dialog, which separates an
                ' accepted empty selection from a cancel.
                isCVPeriodMember = False

                dlgTimePeriod = New DialogParallelPeriod(timeMember, Me.ColorSchema)
                Try
                    dlgTimePeriod.ShowDialog(Me)
                    If dlgTimePeriod.Accepted Then
                        timePeriods = CType(dlgTimePeriod.SelectedParallelPeriod, CVParallelPeriods)
                        isCVPeriodMember = True
                    End If
                Finally
                    If Not (dlgTimePeriod Is Nothing) Then dlgTimePeriod.Dispose()
                End Try

                If Not (timePeriods Is Nothing) AndAlso timePeriods.Count > 0 Then
                    ' The instance changed here is the same object held in the menu item's Tag, so
                    ' the menu sees the new periods too.
                    timeMember.ParallelPeriods = timePeriods
                    If Not (mvarSelectedListMember Is Nothing) AndAlso Not (mvarSelectedListMember.Tag Is Nothing) Then
                        mvarSelectedListMember.Tag = timeMember
                        mvarSelectedListMember.Text = timeMember.Caption
                    End If
                ElseIf isCVPeriodMember Then
                    ' Reached when the dialog was accepted but returned no periods, for example
                    ' Count = 0. The existing periods are cleared so the member drops its
                    ' comparison, whereas cancelling keeps them.
                    timeMember.ParallelPeriods.Clear()
                    If Not (mvarSelectedListMember Is Nothing) AndAlso Not (mvarSelectedListMember.Tag Is Nothing) Then
                        mvarSelectedListMember.Tag = timeMember
                        mvarSelectedListMember.Text = timeMember.Caption
                    End If
                End If

            Case mnuSubItem.Tag.GetType() Is GetType(CVRangeMember)
                cvRangeMember = CType(mnuSubItem.Tag, CVRangeMember)
                rangePeriods = Nothing
                isCVRangeMember = False

                dlgRangePeriod = New DialogParallelPeriod(cvRangeMember, Me.ColorSchema)
                Try
                    dlgRangePeriod.ShowDialog(Me)
                    If dlgRangePeriod.Accepted Then
                        rangePeriods = CType(dlgRangePeriod.SelectedParallelPeriod, CVParallelPeriods)
                        ' The level is copied as soon as the dialog is accepted, before the period
                        ' check, so it changes even when the periods end up cleared.
                        cvRangeMember.Level = dlgRangePeriod.SelectedLevel
                        isCVRangeMember = True
                    End If
                Finally
                    If Not (dlgRangePeriod Is Nothing) Then dlgRangePeriod.Dispose()
                End Try

                If Not (rangePeriods Is Nothing) AndAlso rangePeriods.Count > 0 Then
                    cvRangeMember.ParallelPeriods = rangePeriods
                    If Not (mvarSelectedListMember Is Nothing) AndAlso Not (mvarSelectedListMember.Tag Is Nothing) Then
                        mvarSelectedListMember.Tag = cvRangeMember
                        mvarSelectedListMember.Text = cvRangeMember.Caption
                    End If
                ElseIf isCVRangeMember Then
                    ' This follows the same accepted-but-empty rule as the time member branch:
                    ' clear rather than keep the old periods.
                    cvRangeMember.ParallelPeriods.Clear()
                    If Not (mvarSelectedListMember Is Nothing) AndAlso Not (mvarSelectedListMember.Tag Is Nothing) Then
                        mvarSelectedListMember.Tag = cvRangeMember
                        mvarSelectedListMember.Text = cvRangeMember.Caption
                    End If
                End If
        End Select

        ' Runs after every branch, including cancelled dialogs and unmatched Tag types, passing
        ' False to UpdateData.
        mvarOwner.UpdateData(False)

    End Sub


    ''' <summary>
    ''' Lets the user pick a lag count for a plain Member and stores it on a new CVMember built with
    ''' MemberOption.All.
    ''' </summary>
    Private Sub OnLastPeriodsClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mnuSubItem As ToolStripMenuItem
        Dim Lag As Integer
        Dim membDestination As Member
        Dim isLastCVMember As Boolean
        Dim dlgLastPeriods As DialogSelectLag
        Dim cvMember As CVMember

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then Exit Sub
        'This line casts the click sender to a toolstrip menu item 
        mnuSubItem = CType(MySender, ToolStripMenuItem)

        If mnuSubItem Is Nothing Then Exit Sub
        If mnuSubItem.Tag Is Nothing Then Exit Sub
        If mnuSubItem.Tag Is Nothing Then Exit Sub

        Select Case True
            Case mnuSubItem.Tag.GetType() Is GetType(Member)
                membDestination = CType(mnuSubItem.Tag, Member)
                Lag = 0
                isLastCVMember = False

                dlgLastPeriods = New DialogSelectLag(Me.ColorSchema)
                Try
                    dlgLastPeriods.ShowDialog(Me)
                    ' DialogOk decides acceptance, and isLastCVMember keeps that decision after
                    ' the dialog is disposed.
                    If dlgLastPeriods.DialogOk Then
                        isLastCVMember = True
                        Lag = dlgLastPeriods.Lag
                    End If
                Finally
                    If Not (dlgLastPeriods Is Nothing) Then dlgLastPeriods.Dispose()
                End Try

                ' Unlike the parallel period handler, only the Tag is replaced here; the list
                ' item's Text keeps its previous caption.
                If isLastCVMember = True Then
                    cvMember = New CVMember(membDestination, MemberOption.All)
                    cvMember.Lag = Lag
                    If Not (mvarSelectedListMember Is Nothing) AndAlso Not (mvarSelectedListMember.Tag Is Nothing) Then
                        mvarSelectedListMember.Tag = cvMember
                    End If
                End If

            ' For a CVTimeMember or CVRangeMember tag no dialog opens, and only the refresh below
            ' runs.
            Case mnuSubItem.Tag.GetType() Is GetType(CVTimeMember)

            Case mnuSubItem.Tag.GetType() Is GetType(CVRangeMember)

            Case mnuSubItem.Tag.GetType() Is GetType(CVRangeMember)

        End Select

        ' The refresh runs even when the dialog was cancelled and nothing changed.
        mvarOwner.UpdateData(False)
    End Sub

End Class
