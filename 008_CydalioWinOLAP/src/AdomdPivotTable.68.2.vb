' Highlights the pivot grid cells whose members match a given list of members for one hierarchy.
' FindMember works out whether the hierarchy sits on the table's column or row axis and fetches it
' from the matching axis of PivotData, axis 0 for columns and axis 1 for rows. It then scans each
' level above zero across the data's row or column span, starting at the table's offset. Each cell
' is resolved to an ADOMD member, either directly or through a PivotMember wrapper, and compared
' by unique name; matches set Hilite on that cell.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient


Partial Public Class AdomdPivotTable : Inherits PivotTable

    ''' <summary>
    ''' Returns False without touching Hilite when the member list is missing or empty, when the
    ''' hierarchy is on neither table axis, or when its axis is absent from PivotData. Hilite flags
    ''' set before the call are left as they are.
    ''' </summary>
    Private Function FindMember(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, ByVal MyMembers As Cydalio.Connectors.Olap.Members) As Boolean

        Dim PivotMemberFound As Boolean
        Dim ColumnIterStart As Integer
        Dim RowIterStart As Integer
        Dim TableAxisIndex As PivotAxisIndex

        Dim HierarchyToSearchOn As PivotHierarchy = Nothing

        If MyMembers Is Nothing Then Return False
        If MyMembers.Count <= 0 Then Return False

        TableAxisIndex = Me.GetTableAxisIndex(MyHierarchy)
        ' None means the hierarchy is not placed on the table's rows or columns, so there is
        ' nothing to search.
        If TableAxisIndex = PivotAxisIndex.None Then Return False

        HierarchyToSearchOn = Nothing

        Select Case TableAxisIndex
            Case PivotAxisIndex.Columns
                ' The count guards keep the hierarchy indexer from running on an empty axis
                ' collection.
                If Me.PivotData.Axes.Count > 0 Then
                    If Me.PivotData.Axes(0).Hierarchies.Count > 0 Then
                        HierarchyToSearchOn = DirectCast(Me.PivotData.Axes(0).Hierarchies(MyHierarchy.UniqueName), PivotHierarchy)
                    End If
                End If

            Case PivotAxisIndex.Rows
                ' Rows live on axis 1, so at least two axes must exist before indexing it.
                If Me.PivotData.Axes.Count > 1 Then
                    If Me.PivotData.Axes(1).Hierarchies.Count > 0 Then
                        HierarchyToSearchOn = DirectCast(Me.PivotData.Axes(1).Hierarchies(MyHierarchy.UniqueName), PivotHierarchy)
                    End If
                End If

        End Select

        If HierarchyToSearchOn Is Nothing Then
            Return False
        Else

            ' The offsets mark where data starts in the grid. For example, RowOffset 2 with
            ' RowCount 3 scans rows 2, 3 and 4.
            RowIterStart = Me.RowOffset
            ColumnIterStart = Me.ColumnOffset
            PivotMemberFound = False

            For Each i As Cydalio.Connectors.Olap.Member In MyMembers
                ' Per-member flag, fresh for each member, that the row branch uses to stop
                ' searching once this member is highlighted.
                Dim MemberFound As Boolean = False
                Select Case TableAxisIndex

                    Case PivotAxisIndex.Rows
                        For Each SubH As PivotLevel In HierarchyToSearchOn.Levels
                            ' Level 0 is never scanned; only levels numbered 1 and up are checked.
                            If SubH.Level > 0 Then
                                For Ci As Integer = RowIterStart To RowIterStart + Me.PivotData.RowCount - 1

                                    ' On the row axis the grid is read as (row, level).
                                    Dim CurrentMember As Object = Me.Member(Ci, SubH.Level)
                                    If CurrentMember IsNot Nothing Then
                                        Dim ThisMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing
                                        ' The type comparison is exact, so subclasses of Member or
                                        ' PivotMember are not recognised and the cell is skipped.
                                        If CurrentMember.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                            ThisMember = DirectCast(CurrentMember, Microsoft.AnalysisServices.AdomdClient.Member)
                                        ElseIf CurrentMember.GetType() Is GetType(PivotMember) Then
                                            ' A PivotMember is unwrapped only when it holds an
                                            ' ADOMD member; any other wrapped value leaves
                                            ' ThisMember as Nothing.
                                            Dim pm As PivotMember = DirectCast(CurrentMember, PivotMember)
                                            If pm.Member IsNot Nothing Then
                                                If pm.Member.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                                    ThisMember = DirectCast(pm.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                                                End If
                                            End If
                                        End If

                                        If ThisMember IsNot Nothing Then
                                            ' String.Equals is ordinal and case-sensitive, so
                                            ' unique names must match exactly.
                                            If String.Equals(ThisMember.UniqueName, i.UniqueName) Then
                                                'a match was made
                                                PivotMemberFound = True
                                                MemberFound = True
                                                ' Because of the exits that follow, the row branch
                                                ' highlights only the first matching cell for each
                                                ' member.
                                                Me.Hilite(Ci, SubH.Level) = True
                                            End If
                                        End If

                                        ' Stops scanning this level once the current member is found.
                                        ' The check after the row loop then ends the level loop
                                        ' too.
                                        If MemberFound Then Exit For
                                    End If

                                Next
                            End If

                            If MemberFound Then Exit For
                        Next

                    Case PivotAxisIndex.Columns
                        For Each SubHR As PivotLevel In HierarchyToSearchOn.Levels
                            If SubHR.Level > 0 Then
                                For CR As Integer = ColumnIterStart To ColumnIterStart + Me.PivotData.ColumnCount - 1

                                    ' On the column axis the indices swap: the level comes first
                                    ' and the column second.
                                    Dim CurrentMember As Object = Me.Member(SubHR.Level, CR)
                                    If CurrentMember IsNot Nothing Then
                                        Dim ThisMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing
                                        If CurrentMember.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                            ThisMember = DirectCast(CurrentMember, Microsoft.AnalysisServices.AdomdClient.Member)
                                        ElseIf CurrentMember.GetType() Is GetType(PivotMember) Then
                                            Dim ThisPivotMember As PivotMember = DirectCast(CurrentMember, PivotMember)
                                            If ThisPivotMember.Member IsNot Nothing Then
                                                If ThisPivotMember.Member.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                                    ThisMember = DirectCast(ThisPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                                                End If
                                            End If
                                        End If

                                        If ThisMember IsNot Nothing Then
                                            If String.Equals(ThisMember.UniqueName, i.UniqueName) Then
                                                'a match was made
                                                PivotMemberFound = True
                                                ' This branch keeps no per-member flag and sets only
                                                ' the shared result.
                                                Me.Hilite(SubHR.Level, CR) = True
                                            End If
                                        End If

                                        ' Exits on the shared result flag. Once any member has
                                        ' matched, the scan for each later member stops at the
                                        ' first non-empty cell of the first level checked.
                                        If PivotMemberFound Then Exit For
                                    End If

                                Next
                            End If

                            If PivotMemberFound Then Exit For
                        Next

                End Select
            Next

            ' True when at least one member in the list was highlighted on the grid.
            Return PivotMemberFound

        End If

    End Function

End Class
