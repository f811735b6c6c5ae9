' Brings requested OLAP members into view in the pivot grid by expanding their already-displayed
' ancestors on the row or column axis. For each member that is not shown, the method finds the
' grid axis holding its hierarchy. It then searches the ADOMD cell set's positions on that axis
' for ancestors that are already present. It changes the query axes through the parser hierarchy,
' regenerates the query text from the parser builder and runs it. The grid axis index and the cell
' set axis index are kept in step: rows use index 0 and columns use index 1 in both.
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.OlapParser
Imports Cydalio.Olap.PivotControls
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Data


Partial Public Class AdomdPivotTable
    Inherits PivotTable


    Public Sub ShowMembers(ByVal MyMembers As Connectors.Olap.Members)
        ' This method takes in a member list and tries to verify whether these members are already shown in the grid.
        ' If they are NOT shown, then we will take their parent Hierarchy, and try to find the axis
        ' of the grid that holds it. There we look for the requested members' ancestors that are
        ' already displayed and we will try to expand them down to the requested members.
        Dim MyAxis As Microsoft.AnalysisServices.AdomdClient.Axis
        Dim rowIndex As Int32

        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyPosition As Microsoft.AnalysisServices.AdomdClient.Position
        Dim ColAxis As Microsoft.AnalysisServices.AdomdClient.Axis
        Dim colIndex As Int32

        Dim MyColMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyColPosition As Microsoft.AnalysisServices.AdomdClient.Position


        Dim ColMember As Microsoft.AnalysisServices.AdomdClient.Member

        ' A null or empty list returns at once with no query run.
        If MyMembers Is Nothing Then
            Exit Sub
        End If

        If MyMembers.Count <= 0 Then
            Exit Sub
        End If

        For Each RequestedMember As Connectors.Olap.Member In MyMembers
            If Me.IsMemberDisplayed(RequestedMember.ParentHierarchy, RequestedMember) Then
                Continue For
            End If




            ' The code treats the last ancestor entry as the expansion target and compares level
            ' depths along the list, so the list is expected to run from shallow to deep.
            Dim RequestedAncestors As List(Of Connectors.Olap.Member) = Me.GetAncestors(RequestedMember)
            If RequestedAncestors Is Nothing Then
                Continue For
            End If
            If RequestedAncestors.Count <= 0 Then
                Continue For
            End If


            ' Collects the cell-set members matched to ancestors, at most one per ancestor,
            ' because a match jumps to GetNextAncestor.
            Dim MemberUniqueNames As New AdomdMembers

            Dim ThisAxisIndex As PivotAxisIndex
            ThisAxisIndex = Me.GetTableAxisIndex(RequestedMember.ParentHierarchy)
            ' A member whose hierarchy sits in the grid corner is skipped; the remaining
            ' requested members are still handled.
            If ThisAxisIndex = PivotAxisIndex.GridCorner Then
                Continue For
            End If
            ' Looked up by the hierarchy's fully qualified name on the grid axis matching
            ' ThisAxisIndex; Nothing when the axis is empty or lacks the hierarchy.
            Dim OldHierarchy As PivotHierarchy
            OldHierarchy = Nothing

            Select Case ThisAxisIndex
                Case PivotAxisIndex.Columns
                    ' At this case we have to expand in columns 
                    If Me.PivotTableData.PivotTableAxes.Count > 1 AndAlso Me.PivotTableData.PivotTableAxes(1).PivotHierarchies.Count > 0 Then
                        OldHierarchy = Me.PivotTableData.PivotTableAxes(1).PivotHierarchies.GetTableHierarchy(RequestedMember.ParentHierarchy.GetFullyQualifiedName)
                    End If

                Case PivotAxisIndex.Rows
                    ' At this case we have to expand in rows
                    If Me.PivotTableData.PivotTableAxes.Count > 0 AndAlso Me.PivotTableData.PivotTableAxes(0).PivotHierarchies.Count > 0 Then
                        OldHierarchy = Me.PivotTableData.PivotTableAxes(0).PivotHierarchies.GetTableHierarchy(RequestedMember.ParentHierarchy.GetFullyQualifiedName)

                    End If
            End Select
            ' A member whose hierarchy is not on either axis is skipped; later requested members are still processed.
            If OldHierarchy Is Nothing Then
                Continue For
            End If
            ' Each ancestor is searched independently; an exception while reading positions is
            ' swallowed and that ancestor is simply treated as not found.
            For i As Integer = 0 To RequestedAncestors.Count - 1


                Dim CurrentMember As Connectors.Olap.Member
                CurrentMember = RequestedAncestors.Item(i)

                Try
                    Select Case ThisAxisIndex
                        Case PivotAxisIndex.Columns
                            ColAxis = Nothing
                            ' A cell set without a column axis ends the whole method, not just
                            ' this member, so later requested members are left unprocessed.
                            If Me.mvarCellSet.Axes.Count > 1 Then
                                ColAxis = Me.mvarCellSet.Axes(1)
                            End If
                            If ColAxis Is Nothing Then
                                Exit Sub
                            End If

                            ' The hierarchy's ordinal on the pivot axis is used as the index into
                            ' each position's member tuple, so the pivot axis order must match the
                            ' cell set tuple order.
                            For colIndex = 0 To Me.PivotTableData.PivotTableAxes(1).PivotHierarchies.Count - 1
                                If Me.PivotTableData.PivotTableAxes(1).PivotHierarchies(colIndex).UniqueName.Equals(OldHierarchy.UniqueName) Then
                                    ' OK we found the column hierarchy
                                    ' We are looking if the column member already here
                                    For Each MyColPosition In ColAxis.Positions
                                        ' Scans every column tuple; the first whose member at this
                                        ' ordinal has the ancestor's unique name counts as
                                        ' displayed.
                                        MyColMember = MyColPosition.Members(colIndex)
                                        If MyColMember.UniqueName.Equals(CurrentMember.GetFullyQualifiedName) Then
                                            MemberUniqueNames.Add(MyColMember)
                                            GoTo GetNextAncestor
                                        End If
                                    Next
                                End If
                            Next

                        Case PivotAxisIndex.Rows
                            MyAxis = Nothing
                            ' As for columns, a missing row axis stops the method for all
                            ' remaining requested members.
                            If Me.mvarCellSet.Axes.Count > 0 Then
                                MyAxis = Me.mvarCellSet.Axes(0)
                            End If
                            If MyAxis Is Nothing Then
                                Exit Sub
                            End If

                            For rowIndex = 0 To Me.PivotTableData.PivotTableAxes(0).PivotHierarchies.Count - 1
                                If Me.PivotTableData.PivotTableAxes(0).PivotHierarchies(rowIndex).UniqueName.Equals(OldHierarchy.UniqueName) Then
                                    ' OK we found the ROW hierarchy
                                    For Each MyPosition In MyAxis.Positions
                                        MyMember = MyPosition.Members(rowIndex)
                                        If MyMember.UniqueName.Equals(CurrentMember.GetFullyQualifiedName) Then
                                            MemberUniqueNames.Add(MyMember)
                                            GoTo GetNextAncestor
                                        End If
                                    Next
                                End If
                            Next

                        ' Any other axis moves on to the next ancestor without collecting
                        ' anything.
                        Case Else
                            Continue For
                    End Select

                Catch ex As Exception
                End Try
' Jump target after a match, so only the first matching position is recorded for an ancestor.
GetNextAncestor:
            Next


            If MemberUniqueNames IsNot Nothing AndAlso MemberUniqueNames.Count > 0 Then

                Try
                    Dim MemberIndex As Int32 = -1

                    ' The outer loop runs in ancestor order and overwrites MemberIndex, so the
                    ' deepest displayed ancestor wins. Example: with ancestors at indices 0 to 3
                    ' and indices 0 and 1 found in the grid, MemberIndex ends as 1.
                    For AncestorIndex As Integer = 0 To RequestedAncestors.Count - 1
                        For Each ColMember In MemberUniqueNames
                            If ColMember.UniqueName.Equals(RequestedAncestors.Item(AncestorIndex).GetFullyQualifiedName) Then
                                MemberIndex = AncestorIndex
                            End If
                        Next
                    Next

                    ' Nothing is expanded if no ancestor was found or if the displayed one is
                    ' already the last entry.
                    If MemberIndex > -1 AndAlso MemberIndex < RequestedAncestors.Count - 1 Then

                        Dim ThisMember As Connectors.Olap.Member
                        Dim LastMember As Connectors.Olap.Member

                        ThisMember = RequestedAncestors.Item(MemberIndex)
                        LastMember = RequestedAncestors.Item(RequestedAncestors.Count - 1)

                        If Not ThisMember.GetFullyQualifiedName.Equals(LastMember.GetFullyQualifiedName) Then

                            ' A displayed ancestor deeper than the target cannot be expanded
                            ' toward it; the code moves on to the next requested member.
                            If ThisMember.LevelDepth > LastMember.LevelDepth Then
                                Continue For
                            End If

                            ' Number of levels between the displayed ancestor and the target,
                            ' which selects one of the two expansion paths below.
                            Dim MyDepth As Integer = LastMember.LevelDepth - ThisMember.LevelDepth

                            ' Equal depth with different names ends the whole method, skipping any
                            ' remaining requested members.
                            If MyDepth = 0 Then
                                Exit Sub
                            End If

                            ' Example: displayed ancestor at depth 3 and target at depth 4 give
                            ' MyDepth 1, so one member is added and set to expand down to the
                            ' target's level.
                            If MyDepth = 1 Then
                                ' OK we will add this member
                                Dim ParserHierarchy As ParserHierarchy = Nothing
                                Dim ThisPivotMember As PivotMember = Nothing
                                Dim sql As String = String.Empty
                                Select Case ThisAxisIndex
                                    Case PivotAxisIndex.Columns
                                        ' The parser hierarchy is fetched by the same fully
                                        ' qualified name used to find OldHierarchy, but from the
                                        ' query axes rather than the grid data.
                                        ParserHierarchy = Me.QueryAxes.ColumnAxis.AxisHierarchies.GetAxisHierarchy(RequestedMember.ParentHierarchy.GetFullyQualifiedName)
                                        ThisPivotMember = New PivotMember(ThisMember.GetFullyQualifiedName, ThisMember.MemberCaption, ThisAxisIndex, ThisMember.Level)
                                        ThisPivotMember.ExpandToLevel = LastMember.Level
                                        ParserHierarchy.AddMember(ThisPivotMember, False)
                                        ' Updating the axis must come before reading SQL so that
                                        ' the builder's text includes the added member.
                                        Me.QueryAxes.ColumnAxis.Update(ThisAxisIndex, False)
                                        sql = Me.mvarParserBuilder.SQL

                                    Case PivotAxisIndex.Rows
                                        ParserHierarchy = Me.QueryAxes.RowAxis.AxisHierarchies.GetAxisHierarchy(RequestedMember.ParentHierarchy.GetFullyQualifiedName)
                                        ThisPivotMember = New PivotMember(ThisMember.GetFullyQualifiedName, ThisMember.MemberCaption, ThisAxisIndex, ThisMember.Level)
                                        ThisPivotMember.ExpandToLevel = LastMember.Level
                                        ParserHierarchy.AddMember(ThisPivotMember, False)
                                        Me.QueryAxes.RowAxis.Update(ThisAxisIndex, False)
                                        sql = Me.mvarParserBuilder.SQL
                                End Select

                                ' The query runs only when the builder produced text; an empty
                                ' result leaves the grid unchanged.
                                If Not String.IsNullOrEmpty(sql) Then
                                    Me.ExecuteQuery(sql, False)
                                End If

                            ElseIf MyDepth > 1 Then
                                ' Time to insert ancestors for extended members for the first time... 
                                ' We will insert (D-1) Ancestor Members where D = Depth, for the direct child
                                ' of the current member

                                Dim ParserHierarchy As ParserHierarchy = Nothing
                                Dim sql As String = String.Empty
                                ' Example: ancestors at depths 1 to 4 with the displayed one at
                                ' index 1 give MyDepth 2; indices 1 and 2 are inserted and the
                                ' target at index 3 is not. Only the query text from the last pass
                                ' is run.
                                For i As Integer = MemberIndex To RequestedAncestors.Count - 2

                                    sql = String.Empty
                                    Select Case ThisAxisIndex
                                        Case PivotAxisIndex.Columns

                                            ParserHierarchy = Me.QueryAxes.ColumnAxis.AxisHierarchies.GetAxisHierarchy(RequestedMember.ParentHierarchy.GetFullyQualifiedName)
                                            ' InsertMember is used here instead of AddMember, and
                                            ' no ExpandToLevel is set on these members.
                                            ParserHierarchy.InsertMember(New PivotMember(RequestedAncestors.Item(i).GetFullyQualifiedName, RequestedAncestors.Item(i).MemberCaption, ThisAxisIndex, RequestedAncestors.Item(i).Level), False)
                                            Me.QueryAxes.ColumnAxis.Update(ThisAxisIndex, False)
                                            sql = Me.mvarParserBuilder.SQL

                                        Case PivotAxisIndex.Rows

                                            ParserHierarchy = Me.QueryAxes.RowAxis.AxisHierarchies.GetAxisHierarchy(RequestedMember.ParentHierarchy.GetFullyQualifiedName)
                                            ParserHierarchy.InsertMember(New PivotMember(RequestedAncestors.Item(i).GetFullyQualifiedName, RequestedAncestors.Item(i).MemberCaption, ThisAxisIndex, RequestedAncestors.Item(i).Level), False)
                                            Me.QueryAxes.RowAxis.Update(ThisAxisIndex, False)
                                            sql = Me.mvarParserBuilder.SQL

                                    End Select
                                Next

                                ' One query runs after all inserts, using the SQL captured after
                                ' the final axis update.
                                If Not String.IsNullOrEmpty(sql) Then
                                    Me.ExecuteQuery(sql, False)
                                End If

                            End If
                        End If
                    End If


                Catch ex As Exception
                End Try

            End If

        Next
    End Sub


End Class
