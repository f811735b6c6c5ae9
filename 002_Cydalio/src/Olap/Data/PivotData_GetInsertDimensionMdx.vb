' Left out of the build: MDX builders of PivotData (insert/add dimension, drill down, isolate, remove member) written against another pivot model; nothing calls them; see README.
Imports Cydalio.Olap

Namespace Olap.Data
Partial Public Class PivotData
    Implements IPivotData

    ''' <summary>
    ''' Gets mdx for inserting a dimension
    ''' </summary>
    ''' <param name="MySet">The set expression to be added to the axis to add the dimension</param>
    ''' <param name="MyIndex">PivotAxisIndex enumeration indicating which axix to add the dimension to. 
    ''' </param>
    ''' <param name="MyCheckNonEmptyOnColumn">Indicates whether the non empty pivot mode should be enforced</param>
    ''' <param name="MyCheckNonEmptyOnRow">Indicates whether the non empty pivot mode should be enforced</param>
    Public Function GetInsertDimensionMdx(ByRef MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, _
                                                   ByRef MyHeirarchies As Cydalio.Common.Strings.CPStrings, _
                                                   ByVal MySet As String, _
                                                   ByVal myWithMemberExpression As String, _
                                                   ByVal MyIndex As PivotAxisIndex, _
                            Optional ByVal MyCheckNonEmptyOnColumn As Boolean = True, _
                            Optional ByVal MyCheckNonEmptyOnRow As Boolean = True) As String

        ' The query is built as one string of tokens with a pipe after each piece. It stays empty
        ' until the WITH section is added, and only the two header cases of the Select below add
        ' the axes, FROM and WHERE.
        Dim MyMdx As String = ""
        Dim MyProperties As String = ""
        Dim MyWhere As String = ""
        Dim MyPosition As Integer
        ' Only j, k and n serve as loop counters. i and k also briefly hold Count minus three in
        ' the nested CrossJoin branches.
        Dim i, j, k, n As Integer
        Dim MyColumnHierarchies, MyColumnCrossJoin As String
        Dim MyRowHierarchies, MyRowCrossJoin As String

        ' Any exception is caught, and the string built so far is returned as it stands, without
        ' the final formatting step.
        Try

            ' The pivot's own WITH clause comes first, so a member expression passed in is
            ' appended after the members already defined.
            If Me.WithClause <> "" Then
                MyMdx = MyMdx & "WITH|" & Me.WithClause & "|"
                If myWithMemberExpression <> "" Then
                    MyMdx = MyMdx & myWithMemberExpression & "|"
                    ' Removing duplicates runs over everything built so far. Only this path, where
                    ' both the pivot's WITH clause and the new expression are present, calls it.
                    MyMdx = Me.RemoveDuplicateWithMembers(MyMdx)
                End If
            Else
                ' With no WITH clause on the pivot, the member expression alone starts the WITH
                ' section, and no duplicate check runs.
                If myWithMemberExpression <> "" Then
                    MyMdx = MyMdx & "WITH|" & myWithMemberExpression & "|"
                End If
            End If

            ' Only ColumnHeader1 and RowHeader1 are handled below. Any other axis index returns
            ' just the WITH part and "SELECT|", unformatted.
            MyMdx = MyMdx & "SELECT|"

            'setup the axes of the mdx depending on the index
            Select Case MyIndex
                ' The new set goes on axis 0, and the existing row axis, PivotAxes(1), is copied
                ' unchanged onto axis 1.
                Case PivotAxisIndex.ColumnHeader1

                    ' NON EMPTY needs both the caller's flag and the pivot's own NonEmptyColumns
                    ' setting, so either one can turn it off.
                    If MyCheckNonEmptyOnColumn AndAlso Me.NonEmptyColumns Then
                        MyMdx = MyMdx & "NON EMPTY|"
                    End If

                    ' With no existing axes, the else branch puts the set alone on axis 0, and no
                    ' axis 1 is written.
                    If Me.PivotAxes.Count > 0 Then

                        ' MyHeirarchies lists the hierarchies the axis will hold in order,
                        ' including the one being inserted. Its count decides how many sets are
                        ' cross-joined.
                        Select Case MyHeirarchies.Count
                            ' A single hierarchy means the inserted set is the whole axis, so it
                            ' is only wrapped in braces.
                            Case 1
                                MyMdx = MyMdx & "{|"
                                MyMdx = MyMdx & MySet & "|"
                                MyMdx = MyMdx & "}|"

                            Case 2
                                MyMdx = MyMdx & "CrossJoin|"
                                MyMdx = MyMdx & "(|"
                                ' This finds the inserted hierarchy's index by name. If no name
                                ' matches, the loop ends with MyPosition equal to Count, here 2,
                                ' and the else branch is taken.
                                For MyPosition = 0 To MyHeirarchies.Count - 1
                                    If MyHeirarchies(MyPosition) = MyHierarchy.Name Then
                                        Exit For
                                    End If
                                Next
                                ' At index 0 the new set is the first argument. The existing
                                ' members of the other hierarchy come second, for example
                                ' CrossJoin({set}, members of H2).
                                If MyPosition = 0 Then
                                    MyMdx = MyMdx & "{|"
                                    MyMdx = MyMdx & MySet & "|"
                                    MyMdx = MyMdx & "}|"
                                    MyMdx = MyMdx & ",|"
                                    ' No pipe is added after GetMembersSet here, so this code
                                    ' relies on what that method returns for its own separator.
                                    MyMdx = MyMdx & Me.PivotAxes(0).GetMembersSet(MyHeirarchies(MyHeirarchies.Count - 1))
                                Else
                                    ' Index 1 reverses the order: the existing members of the
                                    ' first hierarchy, then the new set.
                                    MyMdx = MyMdx & Me.PivotAxes(0).GetMembersSet(MyHeirarchies(0))
                                    MyMdx = MyMdx & ",|"
                                    MyMdx = MyMdx & "{|"
                                    MyMdx = MyMdx & MySet & "|"
                                    MyMdx = MyMdx & "}|"
                                End If
                                MyMdx = MyMdx & ")|"

                            ' Three or more hierarchies build either one CrossJoin when the
                            ' inserted hierarchy is at an end, or a left-nested chain when it sits
                            ' in the middle.
                            Case Is > 2
                                ' This is the same name search as the two-hierarchy case, giving
                                ' the insert position used by the Select Case True below.
                                For MyPosition = 0 To MyHeirarchies.Count - 1
                                    If MyHeirarchies(MyPosition) = MyHierarchy.Name Then
                                        Exit For
                                    End If
                                Next
                                ' Collects the names of the other hierarchies as one
                                ' comma-separated string for a single GetMembersSet call.
                                MyColumnHierarchies = ""
                                Select Case True
                                    ' Inserted first: for H1,H2,H3 the names "H2,H3" are joined,
                                    ' giving CrossJoin({set}, members of H2,H3).
                                    Case MyPosition = 0
                                        MyMdx = MyMdx & "CrossJoin|"
                                        MyMdx = MyMdx & "(|"
                                        MyMdx = MyMdx & "{|"
                                        MyMdx = MyMdx & MySet & "|"
                                        MyMdx = MyMdx & "}|"
                                        MyMdx = MyMdx & ",|"
                                        For i = 1 To MyHeirarchies.Count - 1
                                            If MyColumnHierarchies <> "" Then
                                                MyColumnHierarchies = MyColumnHierarchies & ","
                                            End If
                                            MyColumnHierarchies = MyColumnHierarchies & MyHeirarchies(i)
                                        Next
                                        ' All the remaining hierarchies go in one GetMembersSet
                                        ' call, so the existing axis supplies their combined
                                        ' members as one set.
                                        MyMdx = MyMdx & Me.PivotAxes(0).GetMembersSet(MyColumnHierarchies)
                                        MyMdx = MyMdx & ")|"

                                    ' Inserted last: for H1,H2,H3 this builds CrossJoin(members of
                                    ' H1,H2, {set}).
                                    Case MyPosition = MyHeirarchies.Count - 1
                                        MyMdx = MyMdx & "CrossJoin|"
                                        MyMdx = MyMdx & "(|"
                                        For i = 0 To MyHeirarchies.Count - 2
                                            If MyColumnHierarchies <> "" Then
                                                MyColumnHierarchies = MyColumnHierarchies & ","
                                            End If
                                            MyColumnHierarchies = MyColumnHierarchies & MyHeirarchies(i)
                                        Next
                                        MyMdx = MyMdx & Me.PivotAxes(0).GetMembersSet(MyColumnHierarchies)
                                        MyMdx = MyMdx & ",|"
                                        MyMdx = MyMdx & "{|"
                                        MyMdx = MyMdx & MySet & "|"
                                        MyMdx = MyMdx & "}|"
                                        MyMdx = MyMdx & ")|"

                                    ' Middle position: the inner CrossJoin of the first two
                                    ' hierarchies is built first, then wrapped once for each
                                    ' further hierarchy.
                                    Case Else
                                        MyColumnCrossJoin = ""
                                        MyColumnCrossJoin = MyColumnCrossJoin & "CrossJoin|"
                                        MyColumnCrossJoin = MyColumnCrossJoin & "(|"
                                        MyColumnCrossJoin = MyColumnCrossJoin & Me.PivotAxes(0).GetMembersSet(MyHeirarchies(0))
                                        MyColumnCrossJoin = MyColumnCrossJoin & ",|"
                                        ' At position 1 the new set replaces the second hierarchy
                                        ' inside the innermost CrossJoin. Otherwise that slot
                                        ' takes the existing members.
                                        If MyPosition = 1 Then
                                            MyColumnCrossJoin = MyColumnCrossJoin & "{|"
                                            MyColumnCrossJoin = MyColumnCrossJoin & MySet & "|"
                                            MyColumnCrossJoin = MyColumnCrossJoin & "}|"
                                        Else
                                            MyColumnCrossJoin = MyColumnCrossJoin & Me.PivotAxes(0).GetMembersSet(MyHeirarchies(1))
                                        End If
                                        MyColumnCrossJoin = MyColumnCrossJoin & ")|"

                                        ' Count minus three is at least zero whenever this branch
                                        ' runs, since Count is above 2, so the nesting below
                                        ' always happens.
                                        i = MyHeirarchies.Count - 3
                                        If i >= 0 Then
                                            ' One "CrossJoin(" is opened for each hierarchy past
                                            ' the second. For four hierarchies that is two
                                            ' openings.
                                            For j = 2 To MyHeirarchies.Count - 1
                                                MyMdx = MyMdx & "CrossJoin|"
                                                MyMdx = MyMdx & "(|"
                                            Next
                                            ' The innermost pair goes after all the openings, so
                                            ' each later hierarchy closes one level.
                                            MyMdx = MyMdx & MyColumnCrossJoin
                                            ' For H1..H4 with the set at index 2, this yields
                                            ' CrossJoin(CrossJoin(CrossJoin(H1,H2),{set}),H4).
                                            For j = 2 To MyHeirarchies.Count - 1
                                                MyColumnHierarchies = MyHeirarchies(j)
                                                MyMdx = MyMdx & ",|"
                                                ' Names are compared again here, so whichever
                                                ' hierarchy matches the inserted one gets the new
                                                ' set and the rest keep their existing members.
                                                If MyColumnHierarchies = MyHierarchy.Name Then
                                                    MyMdx = MyMdx & "{|"
                                                    MyMdx = MyMdx & MySet & "|"
                                                    MyMdx = MyMdx & "}|"
                                                Else
                                                    MyMdx = MyMdx & Me.PivotAxes(0).GetMembersSet(MyColumnHierarchies)
                                                End If
                                                MyMdx = MyMdx & ")|"
                                            Next
                                        End If
                                End Select
                        End Select

                        ' MyProperties is still empty here, so this takes axis 0's dimension
                        ' properties. The clause is written only when that string is not empty.
                        MyProperties = MyProperties & Me.PivotAxes(0).DimensionPropertiesString(True)
                        If MyProperties <> "" Then
                            MyMdx = MyMdx & "DIMENSION PROPERTIES|"
                            MyMdx = MyMdx & MyProperties & "|"
                        End If
                        MyMdx = MyMdx & "ON AXIS(0)|"
                    Else
                        ' With no axes yet, the set alone becomes axis 0, with no NON EMPTY added.
                        MyMdx = MyMdx & "{|"
                        MyMdx = MyMdx & MySet & "|"
                        MyMdx = MyMdx & "}|"
                        MyMdx = MyMdx & "ON AXIS(0)|"
                    End If

                    ' The row axis is kept only if it already exists.
                    If Me.PivotAxes.Count > 1 Then
                        MyMdx = MyMdx & ",|"
                        ' When the caller asks for non-empty rows, the axis comes from
                        ' GetNonEmptyAxisMdx and no DIMENSION PROPERTIES clause is added here.
                        If MyCheckNonEmptyOnRow Then
                            MyMdx = MyMdx & Me.PivotAxes(1).GetNonEmptyAxisMdx() & "|"
                        Else
                            ' No pipe is appended after GetAxisMdx, unlike the non-empty branch
                            ' above.
                            MyMdx = MyMdx & Me.PivotAxes(1).GetAxisMdx()
                            MyProperties = ""
                            MyProperties = Me.PivotAxes(1).DimensionPropertiesString(True)
                            If MyProperties <> "" Then
                                MyMdx = MyMdx & "DIMENSION PROPERTIES|"
                                MyMdx = MyMdx & MyProperties & "|"
                            End If
                        End If
                        MyMdx = MyMdx & "ON AXIS(1)|"
                    End If

                    ' FromClause is copied in as it stands, between pipes.
                    MyMdx = MyMdx & "FROM|"
                    MyMdx = MyMdx & Me.FromClause & "|"

                    ' WhereClause is checked twice. Only GetWhereClause's output for the inserted
                    ' hierarchy is written, and only when that output is non-empty.
                    If Me.WhereClause <> "" Then
                        MyWhere = Me.GetWhereClause(MyHierarchy)
                        If Me.WhereClause <> "" AndAlso MyWhere <> "" Then
                            ' The WHERE part is the final text and gets no trailing pipe.
                            MyMdx = MyMdx & "WHERE|( " & MyWhere & " )"
                        End If
                    End If

                    ' The pipe-delimited string is passed to FormatMdxSyntax, and its result
                    ' becomes the returned MDX.
                    MyMdx = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(MyMdx)

                ' This mirrors the column case with the axes swapped: the existing axis 0 is
                ' copied, and the new set is built into axis 1 from PivotAxes(1).
                Case PivotAxisIndex.RowHeader1

                    ' The column axis is written only when at least one axis exists.
                    If Me.PivotAxes.Count > 0 Then
                        ' Here the caller's column flag alone chooses GetNonEmptyAxisMdx.
                        ' NonEmptyColumns is not consulted for the copied axis.
                        If MyCheckNonEmptyOnColumn Then
                            MyMdx = MyMdx & Me.PivotAxes(0).GetNonEmptyAxisMdx() & "|"
                        Else
                            MyMdx = MyMdx & Me.PivotAxes(0).GetAxisMdx()
                            MyProperties = ""
                            MyProperties = Me.PivotAxes(0).DimensionPropertiesString(True)
                            If MyProperties <> "" Then
                                MyMdx = MyMdx & "DIMENSION PROPERTIES|"
                                MyMdx = MyMdx & MyProperties & "|"
                            End If
                        End If
                        MyMdx = MyMdx & "ON AXIS(0)|"
                    End If

                    ' The new set is cross-joined with existing rows only when a row axis already
                    ' exists. Otherwise the else branch adds the set alone.
                    If Me.PivotAxes.Count > 1 Then
                        MyMdx = MyMdx & ",|"

                        ' NON EMPTY on the new row axis needs both the flag and NonEmptyRows, and
                        ' it is added only inside this branch.
                        If MyCheckNonEmptyOnRow AndAlso Me.NonEmptyRows Then
                            MyMdx = MyMdx & "NON EMPTY|"
                        End If

                        ' The hierarchy count and position decide the CrossJoin shape, as in the
                        ' column case, but members now come from PivotAxes(1).
                        Select Case MyHeirarchies.Count
                            Case 1
                                MyMdx = MyMdx & "{|"
                                MyMdx = MyMdx & MySet & "|"
                                MyMdx = MyMdx & "}|"

                            ' Two row hierarchies: the set goes first at index 0. Otherwise,
                            ' including when the name is absent, it goes second.
                            Case 2
                                MyMdx = MyMdx & "CrossJoin|"
                                MyMdx = MyMdx & "(|"
                                For MyPosition = 0 To MyHeirarchies.Count - 1
                                    If MyHeirarchies(MyPosition) = MyHierarchy.Name Then
                                        Exit For
                                    End If
                                Next
                                If MyPosition = 0 Then
                                    MyMdx = MyMdx & "{|"
                                    MyMdx = MyMdx & MySet & "|"
                                    MyMdx = MyMdx & "}|"
                                    MyMdx = MyMdx & ",|"
                                    MyMdx = MyMdx & Me.PivotAxes(1).GetMembersSet(MyHeirarchies(MyHeirarchies.Count - 1))
                                Else
                                    MyMdx = MyMdx & Me.PivotAxes(1).GetMembersSet(MyHeirarchies(0))
                                    MyMdx = MyMdx & ",|"
                                    MyMdx = MyMdx & "{|"
                                    MyMdx = MyMdx & MySet & "|"
                                    MyMdx = MyMdx & "}|"
                                End If
                                MyMdx = MyMdx & ")|"

                            ' The same name search sets MyPosition for the three-or-more row
                            ' layout.
                            Case Is > 2
                                For MyPosition = 0 To MyHeirarchies.Count - 1
                                    If MyHeirarchies(MyPosition) = MyHierarchy.Name Then
                                        Exit For
                                    End If
                                Next
                                MyRowHierarchies = ""
                                Select Case True
                                    ' Inserted first among H1,H2,H3: CrossJoin({set}, members of
                                    ' "H2,H3").
                                    Case MyPosition = 0
                                        MyMdx = MyMdx & "CrossJoin|"
                                        MyMdx = MyMdx & "(|"
                                        MyMdx = MyMdx & "{|"
                                        MyMdx = MyMdx & MySet & "|"
                                        MyMdx = MyMdx & "}|"
                                        MyMdx = MyMdx & ",|"
                                        For k = 1 To MyHeirarchies.Count - 1
                                            If MyRowHierarchies <> "" Then
                                                MyRowHierarchies = MyRowHierarchies & ","
                                            End If
                                            MyRowHierarchies = MyRowHierarchies & MyHeirarchies(k)
                                        Next
                                        MyMdx = MyMdx & Me.PivotAxes(1).GetMembersSet(MyRowHierarchies)
                                        MyMdx = MyMdx & ")|"

                                    ' Inserted last: all preceding row hierarchies go into one
                                    ' GetMembersSet call, followed by the set.
                                    Case MyPosition = MyHeirarchies.Count - 1
                                        MyMdx = MyMdx & "CrossJoin|"
                                        MyMdx = MyMdx & "(|"
                                        For k = 0 To MyHeirarchies.Count - 2
                                            If MyRowHierarchies <> "" Then
                                                MyRowHierarchies = MyRowHierarchies & ","
                                            End If
                                            MyRowHierarchies = MyRowHierarchies & MyHeirarchies(k)
                                        Next
                                        MyMdx = MyMdx & Me.PivotAxes(1).GetMembersSet(MyRowHierarchies)
                                        MyMdx = MyMdx & ",|"
                                        MyMdx = MyMdx & "{|"
                                        MyMdx = MyMdx & MySet & "|"
                                        MyMdx = MyMdx & "}|"
                                        MyMdx = MyMdx & ")|"

                                    ' Middle position: the first two row hierarchies form the
                                    ' innermost CrossJoin, and each later one adds a level.
                                    Case Else
                                        MyRowCrossJoin = ""
                                        MyRowCrossJoin = MyRowCrossJoin & "CrossJoin|"
                                        MyRowCrossJoin = MyRowCrossJoin & "(|"
                                        MyRowCrossJoin = MyRowCrossJoin & Me.PivotAxes(1).GetMembersSet(MyHeirarchies(0))
                                        MyRowCrossJoin = MyRowCrossJoin & ",|"
                                        If MyPosition = 1 Then
                                            MyRowCrossJoin = MyRowCrossJoin & "{|"
                                            MyRowCrossJoin = MyRowCrossJoin & MySet & "|"
                                            MyRowCrossJoin = MyRowCrossJoin & "}|"
                                        Else
                                            MyRowCrossJoin = MyRowCrossJoin & Me.PivotAxes(1).GetMembersSet(MyHeirarchies(1))
                                        End If
                                        MyRowCrossJoin = MyRowCrossJoin & ")|"

                                        ' k is reused as Count minus three, which is never
                                        ' negative here, so n is the counter for the nesting
                                        ' loops.
                                        k = MyHeirarchies.Count - 3
                                        If k >= 0 Then
                                            For n = 2 To MyHeirarchies.Count - 1
                                                MyMdx = MyMdx & "CrossJoin|"
                                                MyMdx = MyMdx & "(|"
                                            Next
                                            ' The openings come first and the innermost pair
                                            ' follows, so each loop pass below closes exactly one
                                            ' CrossJoin.
                                            MyMdx = MyMdx & MyRowCrossJoin
                                            ' A hierarchy whose name matches the inserted one
                                            ' takes the new set. Every other hierarchy takes its
                                            ' existing members from PivotAxes(1).
                                            For n = 2 To MyHeirarchies.Count - 1
                                                MyRowHierarchies = MyHeirarchies(n)
                                                MyMdx = MyMdx & ",|"
                                                If MyRowHierarchies = MyHierarchy.Name Then
                                                    MyMdx = MyMdx & "{|"
                                                    MyMdx = MyMdx & MySet & "|"
                                                    MyMdx = MyMdx & "}|"
                                                Else
                                                    MyMdx = MyMdx & Me.PivotAxes(1).GetMembersSet(MyRowHierarchies)
                                                End If
                                                MyMdx = MyMdx & ")|"
                                            Next
                                        End If
                                End Select
                        End Select

                        ' MyProperties may still hold axis 0's properties from above when the
                        ' non-empty flag was off, and this value is appended to them.
                        MyProperties = MyProperties & Me.PivotAxes(1).DimensionPropertiesString(True)
                        If MyProperties <> "" Then
                            MyMdx = MyMdx & "DIMENSION PROPERTIES|"
                            MyMdx = MyMdx & MyProperties & "|"
                        End If
                        MyMdx = MyMdx & "ON AXIS(1)|"
                    Else
                        ' With no row axis yet, the set alone becomes axis 1, without NON EMPTY.
                        MyMdx = MyMdx & ",|"
                        MyMdx = MyMdx & "{|"
                        MyMdx = MyMdx & MySet & "|"
                        MyMdx = MyMdx & "}|"
                        MyMdx = MyMdx & "ON AXIS(1)|"
                    End If

                    ' From here on the steps match the column case: FROM, an optional WHERE built
                    ' for the inserted hierarchy, then formatting.
                    MyMdx = MyMdx & "FROM|"
                    MyMdx = MyMdx & Me.FromClause & "|"

                    If Me.WhereClause <> "" Then
                        MyWhere = Me.GetWhereClause(MyHierarchy)
                        If Me.WhereClause <> "" AndAlso MyWhere <> "" Then
                            MyMdx = MyMdx & "WHERE|( " & MyWhere & " )"
                        End If
                    End If

                    ' The formatted text replaces the pipe-delimited string before it is returned.
                    MyMdx = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(MyMdx)

            End Select

        Catch ex As Exception

        End Try

        ' The result is the formatted query for the two header cases, or the string as it stood
        ' when an exception occurred or when another index was passed.
        Return MyMdx

    End Function

End Class
End Namespace
