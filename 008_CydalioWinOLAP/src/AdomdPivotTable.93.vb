' Extends the ADOMD pivot table so that a set of connector members can be brought into view on the
' row or column axis. For each member not already showing, the code gets its ancestors and finds
' which axis holds the member's hierarchy. It then scans that axis's positions in the current cell
' set, mvarCellSet, for ancestors that are already present. The deepest visible ancestor marks
' where the shown tree stops. The parser builder's row or column axis gets expressions reaching
' from there to the last ancestor, and the rebuilt query is run through ExecuteQuery. Members are
' handled one at a time in collection order, and each may run its own query.
Imports Cydalio.Common
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Show Multiple Members "

    ''' <summary>
    ''' Adds axis expressions for each member of MyMembers. It returns early, skipping all remaining
    ''' members, when the needed cell set axis is missing or when the level difference comes out to
    ''' zero.
    ''' </summary>
    Public Sub ShowMembers(ByVal MyMembers As Members)
        ' A null or empty collection does nothing.
        If MyMembers Is Nothing OrElse MyMembers.Count <= 0 Then Exit Sub

        For Each m As Cydalio.Connectors.Olap.Member In MyMembers

            'Check whether it is a current visible.
            If IsMemberShowing(m.Dimension, m) Then Continue For


            'Create Result Members
            Dim ancestors As List(Of Cydalio.Connectors.Olap.Member) = GetAncestors(m)
            ' A member with no ancestors has nothing to match in the cell set, so it is skipped.
            If ancestors Is Nothing OrElse ancestors.Count <= 0 Then
                Continue For
            End If

            ' Collects the cube members from the current cell set whose unique names match an
            ' ancestor, with at most one added per ancestor.
            Dim ResultMembers As New AdomdMembers

            'Get Dimension and Cube(s)
            Dim index As PivotAxisIndex = GetTableAxisIndex(DirectCast(m.Dimension, Cydalio.Connectors.Olap.Hierarchy))
            ' A member whose hierarchy is on neither axis is skipped; the members after it are
            ' still handled.
            If index = PivotAxisIndex.None Then
                'Below algorithm shows additional members from Cube. So it is not supporting in Real-time cube generation
                Continue For
            End If

            'Get Baseline Hierarchy / PivotHierarchy
            Dim PivotHierarchy As PivotHierarchy = Nothing
            ' PivotTableAxes(0) holds columns and PivotTableAxes(1) holds rows. The count checks
            ' keep the lookup from running on an absent or empty axis.
            Select Case index
                Case PivotAxisIndex.Columns
                    If Me.PivotTableAxes.Count > 0 AndAlso Me.PivotTableAxes(0).Hierarchies.Count > 0 Then
                        PivotHierarchy = Me.PivotTableAxes(0).Hierarchies(m.Dimension.UniqueName)
                    End If
                Case PivotAxisIndex.Rows
                    If Me.PivotTableAxes.Count > 1 AndAlso Me.PivotTableAxes(1).Hierarchies.Count > 0 Then
                        PivotHierarchy = Me.PivotTableAxes(1).Hierarchies(m.Dimension.UniqueName)
                    End If
            End Select
            ' A hierarchy missing from its axis skips only this member.
            If PivotHierarchy Is Nothing Then
                Continue For
            End If


            'Add member's ancestors to the Result Members
            For k As Integer = 0 To ancestors.Count - 1
                Dim ancestor As Cydalio.Connectors.Olap.Member = ancestors(k)

                ' An exception while matching one ancestor is swallowed, so the remaining
                ' ancestors are still tried.
                Try
                    'Get the set of members that are under selected memmbers ancestor.
                    Select Case index
                        Case PivotAxisIndex.Columns
                            Dim MyCubeAxis As Axis = Nothing
                            ' Cell set axis 0 is read for columns, matching PivotTableAxes(0).
                            If mvarCellSet.Axes.Count > 0 Then
                                MyCubeAxis = mvarCellSet.Axes(0)
                            End If
                            If MyCubeAxis Is Nothing Then
                                ' A missing cell set axis ends the whole method, not just this
                                ' member.
                                Exit Sub
                            End If

                            ' The hierarchy's position n within the axis is also the index of its
                            ' member in each tuple, so pos.Members(n) is this hierarchy's member
                            ' at that position.
                            For n As Integer = 0 To Me.PivotTableAxes(0).Hierarchies.Count - 1
                                If String.Equals(Me.PivotTableAxes(0).Hierarchies(n).UniqueName, PivotHierarchy.UniqueName) Then
                                    For Each pos As Position In MyCubeAxis.Positions
                                        Dim CubeMember As Microsoft.AnalysisServices.AdomdClient.Member = pos.Members(n)
                                        If String.Equals(CubeMember.UniqueName, ancestor.UniqueName) Then
                                            ResultMembers.Add(CubeMember)
                                            ' Exit Try stops the scan once the ancestor is found,
                                            ' so an ancestor repeated across many positions is
                                            ' added only once.
                                            Exit Try
                                        End If
                                    Next
                                End If
                            Next
                        ' Same search as the column case, run against cell set axis 1 and
                        ' PivotTableAxes(1).
                        Case PivotAxisIndex.Rows
                            Dim MyCubeAxis As Axis = Nothing
                            If mvarCellSet.Axes.Count > 1 Then
                                MyCubeAxis = mvarCellSet.Axes(1)
                            End If
                            If MyCubeAxis Is Nothing Then
                                Exit Sub
                            End If

                            For j As Integer = 0 To Me.PivotTableAxes(1).Hierarchies.Count - 1
                                If String.Equals(Me.PivotTableAxes(1).Hierarchies(j).UniqueName, PivotHierarchy.UniqueName) Then
                                    For Each pos As Position In MyCubeAxis.Positions
                                        Dim CubeMember As Microsoft.AnalysisServices.AdomdClient.Member = pos.Members(j)
                                        If String.Equals(CubeMember.UniqueName, ancestor.UniqueName) Then
                                            ResultMembers.Add(CubeMember)
                                            Exit Try
                                        End If
                                    Next
                                End If
                            Next
                    End Select
                Catch ex As Exception
                End Try
            Next

            'Create the pivot member
            If ResultMembers IsNot Nothing AndAlso ResultMembers.Count > 0 Then
                Try
                    ' CurrentIndex ends as the highest ancestor index found in ResultMembers,
                    ' which is the deepest visible ancestor. It stays -1 if nothing matched.
                    Dim CurrentIndex As Integer = -1
                    For j As Integer = 0 To ancestors.Count - 1
                        For Each mem As Microsoft.AnalysisServices.AdomdClient.Member In ResultMembers
                            If String.Equals(mem.UniqueName, ancestors(j).UniqueName) Then
                                CurrentIndex = j
                            End If
                        Next
                    Next

                    ' Nothing is added when no ancestor matched or when the last ancestor is
                    ' itself already visible.
                    If CurrentIndex > -1 AndAlso CurrentIndex < ancestors.Count - 1 Then
                        Dim LastIdenticalMember As Cydalio.Connectors.Olap.Member = ancestors(CurrentIndex)
                        ' FirstNotIdenticalMember is always the last entry of the ancestor list,
                        ' the point the expansion must reach.
                        Dim FirstNotIdenticalMember As Cydalio.Connectors.Olap.Member = ancestors(ancestors.Count - 1)

                        'Calculate Level Difference
                        If String.Equals(LastIdenticalMember.UniqueName, FirstNotIdenticalMember.UniqueName) Then Exit Try
                        ' The expansion only goes downward. Later ancestors must be deeper, or the
                        ' member's expansion is skipped.
                        If LastIdenticalMember.LevelDepth > FirstNotIdenticalMember.LevelDepth Then Exit Try
                        ' Example: with ancestors at depths 1, 2, 3 and 4 and the depth-2 one
                        ' visible (CurrentIndex 1), LevelDepth is 4 - 2 = 2. With the depth-3 one
                        ' visible (CurrentIndex 2), it is 1.
                        Dim LevelDepth As Integer = FirstNotIdenticalMember.LevelDepth - LastIdenticalMember.LevelDepth
                        ' A zero difference ends the whole method, so later members in MyMembers
                        ' are not shown.
                        If LevelDepth = 0 Then
                            Exit Sub
                        ElseIf LevelDepth = 1 Then
                            ' Levels one apart: a single expression starts at the visible
                            ' ancestor, and its EndLevel is set to the last ancestor's level.
                            Dim MyParserHierarchy As OlapParser.ParserHierarchy = Nothing
                            Dim QueryString As String = String.Empty
                            Select Case index
                                Case PivotAxisIndex.Rows
                                    MyParserHierarchy = Me.ParserBuilder.RowAxis.Hierarchies(m.Dimension.UniqueName)
                                    Dim RowMember As New PivotMember(LastIdenticalMember.UniqueName, LastIdenticalMember.Caption, index, LastIdenticalMember.Level)
                                    RowMember.EndLevel = FirstNotIdenticalMember.Level
                                    ' UpdateHierarchy is called before Query is read, so the query
                                    ' text is taken after the axis change.
                                    MyParserHierarchy.SetExpression(RowMember, False)
                                    Me.ParserBuilder.RowAxis.UpdateHierarchy(index, False)
                                    QueryString = mvarParserBuilder.Query
                                Case PivotAxisIndex.Columns
                                    MyParserHierarchy = Me.ParserBuilder.ColumnAxis.Hierarchies(m.Dimension.UniqueName)
                                    Dim ColumnMember As New PivotMember(LastIdenticalMember.UniqueName, LastIdenticalMember.Caption, index, LastIdenticalMember.Level)
                                    ColumnMember.EndLevel = FirstNotIdenticalMember.Level
                                    MyParserHierarchy.SetExpression(ColumnMember, False)
                                    Me.ParserBuilder.ColumnAxis.UpdateHierarchy(index, False)
                                    QueryString = mvarParserBuilder.Query
                            End Select

                            ' An empty query string means nothing is executed.
                            If Not String.IsNullOrEmpty(QueryString) Then
                                ExecuteQuery(QueryString, False)
                            End If
                        ElseIf LevelDepth > 1 Then
                            Dim ParserHierarchy As OlapParser.ParserHierarchy = Nothing
                            Dim QueryString As String = String.Empty

                            ' Levels two or more apart: each ancestor from the visible one to the
                            ' second-to-last gets its own expression. With CurrentIndex 1 and four
                            ' ancestors, k runs 1 and 2.
                            For k As Integer = CurrentIndex To ancestors.Count - 2
                                QueryString = String.Empty
                                Select Case index
                                    Case PivotAxisIndex.Rows
                                        ParserHierarchy = Me.ParserBuilder.RowAxis.Hierarchies(m.Dimension.UniqueName)
                                        ParserHierarchy.AddExpression(New PivotMember(ancestors(k).UniqueName, ancestors(k).Caption, index, ancestors(k).Level), False)
                                        Me.ParserBuilder.RowAxis.UpdateHierarchy(index, False)
                                        QueryString = mvarParserBuilder.Query
                                    Case PivotAxisIndex.Columns
                                        ParserHierarchy = Me.ParserBuilder.ColumnAxis.Hierarchies(m.Dimension.UniqueName)
                                        ParserHierarchy.AddExpression(New PivotMember(ancestors(k).UniqueName, ancestors(k).Caption, index, ancestors(k).Level), False)
                                        Me.ParserBuilder.ColumnAxis.UpdateHierarchy(index, False)
                                        QueryString = mvarParserBuilder.Query
                                End Select
                            Next

                            ' The query runs once, after all expressions are added, using the text
                            ' read on the final pass.
                            If Not String.IsNullOrEmpty(QueryString) Then
                                ExecuteQuery(QueryString, False)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Unlike the per-ancestor matching, failures while building or running the
                    ' query are passed on to the caller.
                    Throw
                End Try
            End If
        Next
    End Sub


#End Region

End Class
