' Two members of an ADOMD-backed pivot table grid work with the shared ParserBuilder and its row
' and column parsers. IsCellSortDefined compares the member stored in a grid cell's UserData with
' the first parameter of each order function on both axes. It reports whether that cell is the
' target of a sort. OnRemoveMemberProperties handles a menu click whose Tag carries a Member. It
' finds the parser hierarchy for that member on the row or column axis, clears its parser members,
' calls SetMemberProperties with False on that axis, then rebuilds and re-executes the query.
Imports System.Windows.Forms

Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns True when the cell's UserData has a UniqueName equal to the first parameter of an
    ''' order function in either axis's OrderCollection. That UserData can be a Member itself, or
    ''' the Member held by a PivotMember or PivotWithMember. Only Detail mode is examined;
    ''' MasterDetail and every other mode return False.
    ''' </summary>
    Private Function IsCellSortDefined(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Boolean
        Dim Current As ParserFunction
        Dim CurrentCell As Object
        Dim CurrentTupleString As String
        Dim CurrentPivotMember As PivotMember
        Dim CurrentPivotCalculatedMember As PivotWithMember
        Dim Current1 As ParserFunction
        Dim CurrentCell1 As Object
        Dim CurrentTupleString1 As String
        Dim CurrentPivotMember1 As PivotMember
        Dim CurrentPivotCalculatedMember1 As PivotWithMember

        If Me.QueryUsageMode = QueryUsageMode.Detail Then
            ' Without a parser builder there are no order functions to compare against.
            If Me.ParserBuilder Is Nothing Then
                Return False
            End If

            ' Row order functions are scanned first, then column ones, and the first match returns
            ' True.
            For Each Current In Me.ParserBuilder.RowParser.OrderCollection
                If Current.IsOrderFunction Then
                    ' The cell is the same on every iteration, so UserData is simply re-read for
                    ' each order function.
                    CurrentCell = Me.GetCellRange(MyRow, MyColumn).UserData

                    CurrentTupleString = Current.Parameters(0).Value

                    ' An order function with an empty first parameter ends the whole search with
                    ' False. This happens even if a later order function, or one on the column
                    ' axis, would have matched.
                    If String.IsNullOrEmpty(CurrentTupleString) Then
                        Return False
                    ElseIf Not CurrentCell Is Nothing Then
                        ' Select Case True runs the first Case whose condition is True. Because
                        ' GetType Is compares exact types, a subclass of Member, PivotMember or
                        ' PivotWithMember matches no Case and is ignored.
                        Select Case True
                            Case CurrentCell.GetType Is GetType(Member)
                                If CType(CurrentCell, Member).UniqueName.Equals(CurrentTupleString) Then
                                    Return True
                                End If
                            ' A PivotMember counts only when its Member is non-null and exactly of
                            ' type Member. For example, a PivotMember wrapping a Member with the
                            ' same unique name as the order parameter returns True.
                            Case CurrentCell.GetType Is GetType(PivotMember)
                                CurrentPivotMember = CType(CurrentCell, PivotMember)

                                If Not CurrentPivotMember.Member Is Nothing Then
                                    If CurrentPivotMember.Member.GetType Is GetType(Member) Then
                                        If CType(CurrentPivotMember.Member, Member).UniqueName.Equals(CurrentTupleString) Then
                                            Return True
                                        End If
                                    End If
                                End If
                            Case CurrentCell.GetType Is GetType(PivotWithMember)
                                CurrentPivotCalculatedMember = CType(CurrentCell, PivotWithMember)

                                If Not CurrentPivotCalculatedMember.Member Is Nothing Then
                                    If CurrentPivotCalculatedMember.Member.GetType Is GetType(Member) Then
                                        If CType(CurrentPivotCalculatedMember.Member, Member).UniqueName.Equals(CurrentTupleString) Then
                                            Return True
                                        End If
                                    End If
                                End If
                        End Select
                    End If
                End If
            Next

            ' Reached only when no row order function matched or ended the search early; the same
            ' checks run against the column parser.
            For Each Current1 In Me.ParserBuilder.ColumnParser.OrderCollection
                If Current1.IsOrderFunction Then
                    CurrentCell1 = Me.GetCellRange(MyRow, MyColumn).UserData

                    CurrentTupleString1 = Current1.Parameters(0).Value

                    ' The same early exit applies here: an empty parameter stops the search with
                    ' False.
                    If String.IsNullOrEmpty(CurrentTupleString1) Then
                        Return False
                    ElseIf Not CurrentCell1 Is Nothing Then
                        Select Case True
                            Case CurrentCell1.GetType Is GetType(Member)
                                If CType(CurrentCell1, Member).UniqueName.Equals(CurrentTupleString1) Then
                                    Return True
                                End If
                            Case CurrentCell1.GetType Is GetType(PivotMember)
                                CurrentPivotMember1 = CType(CurrentCell1, PivotMember)

                                If Not CurrentPivotMember1.Member Is Nothing Then
                                    If CurrentPivotMember1.Member.GetType Is GetType(Member) Then
                                        If CType(CurrentPivotMember1.Member, Member).UniqueName.Equals(CurrentTupleString1) Then
                                            Return True
                                        End If
                                    End If
                                End If
                            Case CurrentCell1.GetType Is GetType(PivotWithMember)
                                CurrentPivotCalculatedMember1 = CType(CurrentCell1, PivotWithMember)

                                If Not CurrentPivotCalculatedMember1.Member Is Nothing Then
                                    If CurrentPivotCalculatedMember1.Member.GetType Is GetType(Member) Then
                                        If CType(CurrentPivotCalculatedMember1.Member, Member).UniqueName.Equals(CurrentTupleString1) Then
                                            Return True
                                        End If
                                    End If
                                End If
                        End Select
                    End If
                End If
            Next

            ' Neither axis has an order function naming this cell's member.
            Return False
        ElseIf Me.QueryUsageMode = QueryUsageMode.MasterDetail Then
            Return False
        End If

        Return False
    End Function

    ''' <summary>
    ''' Any sender other than a ToolStripMenuItem, a null Tag, or a Tag that is not exactly a Member
    ''' makes the handler return without changing anything.
    ''' </summary>
    Private Sub OnRemoveMemberProperties(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mbrMember As Member
        Dim mnuMenu As ToolStripMenuItem
        Dim Hierarchy As ParserHierarchy
        Dim AxisIndex As PivotAxisIndex
        Dim CurrentPivotMember As PivotMember
        Dim strCommand As String

        If MySender Is Nothing Then
            Exit Sub
        End If

        If MySender.GetType Is GetType(ToolStripMenuItem) Then
            mnuMenu = CType(MySender, ToolStripMenuItem)
        Else
            Exit Sub
        End If

        If mnuMenu Is Nothing Then
            Exit Sub
        End If

        If mnuMenu.Tag Is Nothing Then
            Exit Sub
        End If

        If mnuMenu.Tag.GetType Is GetType(Member) Then
            mbrMember = CType(mnuMenu.Tag, Member)
        Else
            Exit Sub
        End If

        AxisIndex = Me.GetTableAxisIndex(mbrMember)

        ' A result of -2 from GetTableAxisIndex is treated as "member not placed on the table", so
        ' nothing is removed.
        If AxisIndex = -2 Then
            Exit Sub
        End If

        ' The PivotMember is built mainly for its Level. The unique name of that level's hierarchy
        ' is what locates the matching parser hierarchy.
        CurrentPivotMember = New PivotMember(mbrMember.UniqueName, mbrMember.Caption, AxisIndex, AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), mbrMember))

        If CurrentPivotMember Is Nothing Then
            Exit Sub
        End If

        Hierarchy = Nothing

        ' Only the Row and Column axes resolve a hierarchy; any other axis index leaves Hierarchy
        ' as Nothing and exits below.
        Select Case AxisIndex
            Case PivotAxisIndex.Row
                Hierarchy = CType(Me.ParserBuilder.RowParser.ParserHierarchies.GetParserHierarchyByName(CurrentPivotMember.Level.Hierarchy.UniqueName), ParserHierarchy)
            Case PivotAxisIndex.Column
                Hierarchy = CType(Me.ParserBuilder.ColumnParser.ParserHierarchies.GetParserHierarchyByName(CurrentPivotMember.Level.Hierarchy.UniqueName), ParserHierarchy)
        End Select

        If Hierarchy Is Nothing Then
            Exit Sub
        End If

        ' A hierarchy with no parser members leaves the query untouched and nothing is
        ' re-executed. The members are cleared before SetMemberProperties and BuildQuery so that
        ' the rebuilt query no longer includes them.
        If Hierarchy.ParserMembers.Count > 0 Then
            Hierarchy.ParserMembers.Clear()

            strCommand = String.Empty

            Select Case AxisIndex
                Case PivotAxisIndex.Column
                    Me.ParserBuilder.ColumnParser.SetMemberProperties(AxisIndex, False)
                    ' The command text is built from the mvarParserBuilder field, even though the
                    ' parser is reached through the ParserBuilder property.
                    strCommand = mvarParserBuilder.BuildQuery
                Case PivotAxisIndex.Row
                    Me.ParserBuilder.RowParser.SetMemberProperties(AxisIndex, False)
                    strCommand = mvarParserBuilder.BuildQuery
            End Select

            ' An empty command skips execution; otherwise the rebuilt query runs with False as the
            ' second argument of ExecuteQuery.
            If Not String.IsNullOrEmpty(strCommand) Then
                Me.ExecuteQuery(strCommand, False)
            End If
        End If
    End Sub
End Class
