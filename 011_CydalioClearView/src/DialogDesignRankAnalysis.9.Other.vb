' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DialogDesignRankAnalysis.9.vb.

Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Engine
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Grid
Imports Cydalio.Win.Controls.TreeView
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Renderer
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports ClearView.CLREngine.OLAP
Imports ClearView.CLREngine.SQL

Partial Public Class DialogDesignRankAnalysis

    ' Member Maneuvers
    Private Sub OnMenuSearchMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim Mi As ToolStripMenuItem
        Dim Member As Member
        Dim Level As Level
        Dim Hierarchy As Hierarchy

        ' Has this been invoked from a menu item
        If MySender Is Nothing Then Exit Sub
        ' GetType Is checks for the exact type, so a sender that derives from ToolStripMenuItem
        ' returns here too.
        If MySender.GetType Is GetType(ToolStripMenuItem) = False Then Exit Sub

        ' Find it
        Mi = CType(MySender, ToolStripMenuItem)
        If Mi.Tag Is Nothing Then Exit Sub

        Dim NewItem As CVMember = Nothing
        Dim Target As Object = Nothing

        ' Member, Level or Hierarchy search
        Select Case True
            ' Select Case True runs the first case whose test is True. The tests compare exact
            ' types, so subclasses of Member, Level or Hierarchy match none of them, and a
            ' CVMember tag matches a case that does nothing.
            Case Mi.Tag.GetType Is GetType(Member)

                Member = CType(Mi.Tag, Member)

                ' Search for the member
                Dim Dialog As New DialogSearchMembersComplex(Member, Me.PerspectiveCubeComponent, False)
                ' Note (1): In this context no need to Get Relational SearchConditions since Member search is performed in MDX

                ' Get Conditions
                Try
                    ' ConditionsMode keeps its initial 0 when the dialog is not confirmed, because
                    ' GetConditions is then not called.
                    Dim ConditionsMode As FilterOptionEnum = 0

                    Dialog.ShowDialog(Me)
                    If Dialog.OK = True Then
                        ConditionsMode = Dialog.GetConditions()
                    End If

                    Select Case ConditionsMode
                        ' With one or more conditions, the member becomes a CVMember with the
                        ' MembersWithData and UNONECompatible flags combined by Or, carrying those
                        ' conditions. With none, it becomes a plain AllMembers item.
                        Case FilterOptionEnum.AllMembersWithConditions
                            Dim QString As SearchConditions = CType(Dialog.QString, SearchConditions)
                            If QString Is Nothing = False AndAlso QString.Count > 0 Then
                                NewItem = New CVMember(Member, MemberOption.MembersWithData Or MemberOption.UNONECompatible)
                                NewItem.SearchConditions = QString
                            Else
                                NewItem = New CVMember(Member, MemberOption.AllMembers)
                                Dim Item As New ListViewItem
                            End If
                        ' The parameter, top percentage and top count modes build an item only
                        ' when conditions exist. Without conditions NewItem stays Nothing and
                        ' nothing is added.
                        Case FilterOptionEnum.AllMembersWithParamConditions, FilterOptionEnum.TopPercentage, FilterOptionEnum.TopCount
                            Dim QString As SearchConditions = CType(Dialog.QString, SearchConditions)
                            If QString Is Nothing = False AndAlso QString.Count > 0 Then
                                NewItem = New CVMember(Member, MemberOption.MembersWithData Or MemberOption.UNONECompatible)
                                NewItem.SearchConditions = QString
                            End If
                    End Select
                Finally
                    ' Dispose is in Finally, so the dialog is released even when ShowDialog,
                    ' GetConditions or the QString cast throws.
                    If Dialog Is Nothing = False Then Dialog.Dispose()
                End Try

            Case Mi.Tag.GetType Is GetType(Level)

                Level = CType(Mi.Tag, Level)

                ' Search for the member
                Dim Dialog As New DialogSearchMembersComplex(Level, Me.PerspectiveCubeComponent, False)
                ' Note (1): In this context no need to Get Relational SearchConditions since Member search is performed in MDX

                ' Get Conditions
                Try
                    Dim ConditionsMode As FilterOptionEnum = 0

                    Dialog.ShowDialog(Me)
                    If Dialog.OK = True Then
                        ConditionsMode = Dialog.GetConditions()
                    End If

                    Select Case ConditionsMode
                        Case FilterOptionEnum.AllMembersWithConditions
                            Dim QString As SearchConditions = CType(Dialog.QString, SearchConditions)
                            If QString Is Nothing = False AndAlso QString.Count > 0 Then
                                NewItem = New CVMember(Level)
                                NewItem.SearchConditions = QString
                            Else
                                ' A level search without conditions sets Target, not NewItem. As a
                                ' result the final step adds nothing in that case.
                                Target = Level
                            End If
                        Case FilterOptionEnum.AllMembersWithParamConditions, FilterOptionEnum.TopPercentage, FilterOptionEnum.TopCount
                            Dim QString As SearchConditions = CType(Dialog.QString, SearchConditions)
                            If QString Is Nothing = False AndAlso QString.Count > 0 Then
                                NewItem = New CVMember(Level)
                                NewItem.SearchConditions = QString
                            End If
                    End Select
                Finally
                    If Dialog Is Nothing = False Then Dialog.Dispose()
                End Try

            ' The hierarchy branch mirrors the level branch: a CVMember is built from the
            ' hierarchy when conditions exist, and Target is set when the all-members mode has
            ' none.
            Case Mi.Tag.GetType Is GetType(Hierarchy)

                Hierarchy = CType(Mi.Tag, Hierarchy)

                ' Search for the member
                Dim Dialog As New DialogSearchMembersComplex(Hierarchy, Me.PerspectiveCubeComponent, False)
                ' Note (1): In this context no need to Get Relational SearchConditions since Member search is performed in MDX

                ' Get Conditions
                Try
                    Dim ConditionsMode As FilterOptionEnum = 0

                    Dialog.ShowDialog(Me)
                    If Dialog.OK = True Then
                        ConditionsMode = Dialog.GetConditions()
                    End If

                    Select Case ConditionsMode
                        Case FilterOptionEnum.AllMembersWithConditions
                            Dim QString As SearchConditions = CType(Dialog.QString, SearchConditions)
                            If QString Is Nothing = False AndAlso QString.Count > 0 Then
                                NewItem = New CVMember(Hierarchy)
                                NewItem.SearchConditions = QString
                            Else
                                Target = Hierarchy
                            End If
                        Case FilterOptionEnum.AllMembersWithParamConditions, FilterOptionEnum.TopPercentage, FilterOptionEnum.TopCount
                            Dim QString As SearchConditions = CType(Dialog.QString, SearchConditions)
                            If QString Is Nothing = False AndAlso QString.Count > 0 Then
                                NewItem = New CVMember(Hierarchy)
                                NewItem.SearchConditions = QString
                            End If
                    End Select
                Finally
                    If Dialog Is Nothing = False Then Dialog.Dispose()
                End Try

            ' A tag that is already a CVMember is recognised, but no search is run and no item is
            ' added.
            Case Mi.Tag.GetType Is GetType(CVMember)

        End Select

        ' Add Makes sure not to insert duplicates
        If NewItem Is Nothing = False Then
            ' This is the only place the method adds anything. A CVMember built by one of the
            ' branches above is passed to MD as Object, and it is skipped when NewItem is Nothing.
            MD.AddItem(CObj(NewItem))
        End If

    End Sub

End Class
