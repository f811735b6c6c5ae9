' Left out of the build: MDX builders of PivotData (insert/add dimension, drill down, isolate, remove member) written against another pivot model; nothing calls them; see README.
Option Strict Off
Option Explicit On

Imports Cydalio.Connectors.Olap

Namespace Olap.Data
Partial Public Class PivotData

#Region "GetInsertDimensionMdx"

    ''' <summary>Returns the MDX expression to insert a dimension into the axis</summary>
    ''' <param name="MyHierarchy">The Hierarchy object</param>
    ''' <param name="MyMember">The member parent on which to insert into</param>
    ''' <param name="MyHeirarchies">The list of all hierarchies for the member added</param>
    ''' <param name="MySet">The set of units to insert into the axis</param>
    ''' <param name="myWithMemberExpression">The with member statement that is required to add the member</param>
    Public Function GetInsertDimensionMdx(ByRef MyHierarchy As Hierarchy, ByVal MyMember As IPivotMember, ByRef MyHeirarchies As Cydalio.Common.Strings.CPStrings, ByVal MySet As String, ByVal myWithMemberExpression As String, Optional ByVal MyCheckNonEmptyOnColumn As Boolean = True, Optional ByVal MyCheckNonEmptyOnRow As Boolean = True) As String
        ' Every token is appended with a trailing "|" and the whole text passes through FormatMdx
        ' only once, just before returning. Any exception leaves an empty string as the
        ' result.
        Dim myMdx As String = ""
        ' Holds the DIMENSION PROPERTIES text of whichever axis is being written. It is
        ' overwritten or cleared before each axis so that one axis's properties never carry over
        ' to the other.
        Dim myDimensionProperties As String = ""
        ' Filter text built from GetWhereClause plus the member's own slice. It is used only when
        ' the pivot already has a WhereClause.
        Dim myWhereClause As String = ""
        Try
            ' Declared outside the search loops so that it keeps its value after Exit For. When
            ' MyHierarchy.UniqueName is not in the list, a For loop leaves it at
            ' MyHeirarchies.Count, one past the last index.
            Dim myPos As Integer

            'Attach the existing with clause and the with member expression
            If Me.WithClause <> "" Then
                ' The pivot's existing WITH definitions come first and the new member expression
                ' follows. RemoveDuplicateWithMembers then runs over the whole text built so far,
                ' but only when both parts are present. A lone new expression is never passed
                ' through it.
                myMdx = myMdx & "WITH|" & Me.WithClause & "|"
                If myWithMemberExpression <> "" Then
                    myMdx = myMdx & myWithMemberExpression & "|"
                    myMdx = Me.RemoveDuplicateWithMembers(myMdx)
                End If
            Else
                ' With no existing WITH clause, the keyword is emitted only if the caller supplied
                ' a member expression. Otherwise the query starts directly at SELECT.
                If myWithMemberExpression <> "" Then
                    myMdx = myMdx & "WITH|" & myWithMemberExpression & "|"
                End If
            End If

            'The dimension members are stored in the select clause
            myMdx &= "SELECT|"

            ' The member's axis decides which axis receives MySet; the other axis is copied from
            ' the existing Axes. An AxisIndex that is neither Columns nor Rows matches no Case.
            ' The result is then just the WITH and SELECT tokens, never passed through FormatMdx.
            Select Case MyMember.AxisIndex
                Case PivotAxisIndex.Columns
                    ' NON EMPTY is added to the new column set only when both the caller's flag
                    ' and the pivot's NonEmptyOnColumns setting are true.
                    If MyCheckNonEmptyOnColumn AndAlso Me.NonEmptyOnColumns Then
                        myMdx &= "NON EMPTY|"
                    End If

                    ' With an existing column axis, the other hierarchies on it are rebuilt with
                    ' GetSetForHierarchies and combined with MySet. With no column axis, MySet
                    ' alone becomes axis 0. An empty MyHeirarchies list writes no set here at all.
                    If Me.Axes.Count > 0 Then
                        Dim myCount As Integer = MyHeirarchies.Count
                        If myCount = 1 Then
                            myMdx &= "{|"
                            myMdx = myMdx & MySet & "|"
                            myMdx &= "}|"
                        ElseIf myCount = 2 Then
                            myMdx &= "CrossJoin|"
                            myMdx &= "(|"
                            ' Finds the position of the hierarchy being inserted so that MySet
                            ' lands in that slot of the CrossJoin.
                            For myPos = 0 To MyHeirarchies.Count - 1
                                If MyHeirarchies(myPos).Equals(MyHierarchy.UniqueName) Then Exit For
                            Next
                            ' With two hierarchies, position 0 puts MySet first and the other
                            ' hierarchy (index 1) second. Any other value, including the not-found
                            ' value 2, puts hierarchy 0 first and MySet second.
                            If myPos = 0 Then
                                myMdx &= "{|"
                                myMdx = myMdx & MySet & "|"
                                myMdx &= "}|"
                                myMdx &= ",|"
                                myMdx &= Me.Axes(0).GetSetForHierarchies(MyHeirarchies(MyHeirarchies.Count - 1))
                            Else
                                myMdx &= Me.Axes(0).GetSetForHierarchies(MyHeirarchies(0))
                                myMdx &= ",|"
                                myMdx &= "{|"
                                myMdx = myMdx & MySet & "|"
                                myMdx &= "}|"
                            End If
                            myMdx &= ")|"
                        ElseIf myCount > 2 Then
                            ' With three or more hierarchies, the same search picks among three
                            ' layouts: MySet first, MySet last, or MySet somewhere in the middle.
                            For myPos = 0 To MyHeirarchies.Count - 1
                                If MyHeirarchies(myPos).Equals(MyHierarchy.UniqueName) Then Exit For
                            Next
                            Dim myColHierarchies As String = ""
                            ' Select Case True takes the first condition that holds. For three
                            ' hierarchies with the match at index 2, the "last" case handles it
                            ' before Case Else.
                            Select Case True
                                Case myPos = 0
                                    myMdx &= "CrossJoin|"
                                    myMdx &= "(|"
                                    myMdx &= "{|"
                                    myMdx = myMdx & MySet & "|"
                                    myMdx &= "}|"
                                    myMdx &= ",|"
                                    ' The remaining hierarchy names are joined with plain commas
                                    ' into one string and handed to GetSetForHierarchies in a
                                    ' single call. For [A,B,C] with a match at A this passes
                                    ' "B,C".
                                    For myCtr As Integer = 1 To MyHeirarchies.Count - 1
                                        If myColHierarchies <> "" Then
                                            myColHierarchies &= ","
                                        End If
                                        myColHierarchies &= MyHeirarchies(myCtr)
                                    Next
                                    myMdx &= Me.Axes(0).GetSetForHierarchies(myColHierarchies)
                                    myMdx &= ")|"
                                Case myPos = MyHeirarchies.Count - 1
                                    myMdx &= "CrossJoin|"
                                    myMdx &= "(|"
                                    ' Mirrors the first case. All names except the last are joined
                                    ' and become the left operand, and MySet is the right operand.
                                    For myCtr As Integer = 0 To MyHeirarchies.Count - 2
                                        If myColHierarchies <> "" Then
                                            myColHierarchies &= ","
                                        End If
                                        myColHierarchies &= MyHeirarchies(myCtr)
                                    Next
                                    myMdx &= Me.Axes(0).GetSetForHierarchies(myColHierarchies)
                                    myMdx &= ",|"
                                    myMdx &= "{|"
                                    myMdx = myMdx & MySet & "|"
                                    myMdx &= "}|"
                                    myMdx &= ")|"
                                Case Else
                                    ' For a middle position, the innermost pair is built first
                                    ' from hierarchies 0 and 1. MySet replaces the set for
                                    ' hierarchy 1 when the match is at index 1. This inner
                                    ' CrossJoin becomes the base that the later hierarchies are
                                    ' wrapped around.
                                    Dim myColCrossJoin As String = ""
                                    myColCrossJoin &= "CrossJoin|"
                                    myColCrossJoin &= "(|"
                                    myColCrossJoin &= Me.Axes(0).GetSetForHierarchies(MyHeirarchies(0))
                                    myColCrossJoin &= ",|"
                                    If myPos = 1 Then
                                        myColCrossJoin &= "{|"
                                        myColCrossJoin = myColCrossJoin & MySet & "|"
                                        myColCrossJoin &= "}|"
                                    Else
                                        myColCrossJoin &= Me.Axes(0).GetSetForHierarchies(MyHeirarchies(1))
                                    End If
                                    myColCrossJoin &= ")|"
                                    Dim myRemaining As Integer = MyHeirarchies.Count - 3
                                    If myRemaining >= 0 Then
                                        ' Opens one "CrossJoin(" for each hierarchy from index 2
                                        ' onward. Each is closed by the ")" written in the loop
                                        ' below, so the nesting grows leftward. For four
                                        ' hierarchies with the match at index 2, the output is
                                        ' CrossJoin(CrossJoin(CrossJoin(set(H0),set(H1)),{MySet}),set(H3)).
                                        For myCtr As Integer = 2 To MyHeirarchies.Count - 1
                                            myMdx &= "CrossJoin|"
                                            myMdx &= "(|"
                                        Next
                                        myMdx &= myColCrossJoin
                                        For myCtr As Integer = 2 To MyHeirarchies.Count - 1
                                            myColHierarchies = MyHeirarchies(myCtr)
                                            myMdx &= ",|"
                                            ' Each later hierarchy is compared with the inserted
                                            ' one. The match gets the braced MySet and the rest
                                            ' are rebuilt from axis 0. When the match was at index
                                            ' 1, none of these equal it, so MySet appears only
                                            ' inside the inner pair.
                                            If myColHierarchies.Equals(MyHierarchy.UniqueName) Then
                                                myMdx &= "{|"
                                                myMdx = myMdx & MySet & "|"
                                                myMdx &= "}|"
                                            Else
                                                myMdx &= Me.Axes(0).GetSetForHierarchies(myColHierarchies)
                                            End If
                                            myMdx &= ")|"
                                        Next
                                    End If
                            End Select
                        End If

                        ' Axis 0's dimension properties are appended after whichever set layout
                        ' was written. This happens for every hierarchy count, including an empty
                        ' list.
                        myDimensionProperties &= Me.Axes(0).GetDimensionProperties(True)
                        If myDimensionProperties <> "" Then
                            myMdx &= "DIMENSION PROPERTIES|"
                            myMdx = myMdx & myDimensionProperties & "|"
                        End If
                        myMdx &= "ON AXIS(0)|"
                    Else
                        myMdx &= "{|"
                        myMdx = myMdx & MySet & "|"
                        myMdx &= "}|"
                        myMdx &= "ON AXIS(0)|"
                    End If

                    ' The row axis is copied unchanged. With the row flag set, its NonEmptyMdx
                    ' text is used; otherwise its plain Mdx text is used, followed by its own
                    ' DIMENSION PROPERTIES.
                    If Me.Axes.Count > 1 Then
                        'Comma Separator
                        myMdx &= ",|"
                        If MyCheckNonEmptyOnRow Then
                            myMdx = myMdx & Me.Axes(1).NonEmptyMdx & "|"
                        Else
                            myMdx &= Me.Axes(1).Mdx
                            ' Cleared before reuse, because the variable still holds axis 0's
                            ' properties from the column branch above.
                            myDimensionProperties = ""
                            myDimensionProperties = Me.Axes(1).GetDimensionProperties(True)
                            If myDimensionProperties <> "" Then
                                myMdx &= "DIMENSION PROPERTIES|"
                                myMdx = myMdx & myDimensionProperties & "|"
                            End If
                        End If
                        myMdx &= "ON AXIS(1)|"
                    End If

                    'Set the From Clause
                    myMdx &= "FROM|"

                    'The Cube is now known from the Axis options
                    myMdx = myMdx & Me.ReformattedCubeName & "|"

                    ' When the pivot has a filter, GetWhereClause(MyHierarchy) supplies the base
                    ' filter text and the member's slice is merged into it. When the pivot has
                    ' none, the member's slice is the whole WHERE clause.
                    If Me.WhereClause <> "" Then
                        myWhereClause = Me.GetWhereClause(MyHierarchy)
                        ' The member's slice is joined with a comma only when the filter text is
                        ' non-empty and does not already contain it. With empty filter text it is
                        ' appended bare.
                        If myWhereClause <> "" AndAlso Not myWhereClause.Contains(MyMember.WhereClause) Then
                            myWhereClause &= " ,|"
                            myWhereClause &= MyMember.WhereClause
                        ElseIf myWhereClause = "" Then
                            myWhereClause &= MyMember.WhereClause
                        End If
                        ' Me.WhereClause is already known to be non-empty here, so only the merged
                        ' text decides the outcome. No WHERE is written when both GetWhereClause
                        ' and the member's slice are empty.
                        If Me.WhereClause <> "" AndAlso myWhereClause <> "" Then
                            myMdx = myMdx & "WHERE|( " & myWhereClause & " )"
                        End If
                    Else
                        ' Without a pivot filter, the WHERE clause is written from the member's
                        ' slice alone and is not checked for emptiness.
                        myMdx = myMdx & "WHERE|( " & MyMember.WhereClause & " )"
                    End If

                    ' The delimited text is formatted here, inside the axis branch, so only the
                    ' Columns and Rows paths produce formatted output.
                    myMdx = FormatMdx(myMdx)

                ' Mirrors the Columns branch with the roles swapped: axis 0 is copied from the
                ' existing pivot and axis 1 is built with MySet from Axes(1).
                Case PivotAxisIndex.Rows
                    If Me.Axes.Count > 0 Then
                        ' In this branch the column flag chooses between NonEmptyMdx and plain Mdx
                        ' for the copied column axis. The pivot's NonEmptyOnColumns setting is not
                        ' consulted here.
                        If MyCheckNonEmptyOnColumn Then
                            myMdx = myMdx & Me.Axes(0).NonEmptyMdx & "|"
                        Else
                            myMdx &= Me.Axes(0).Mdx
                            myDimensionProperties = ""
                            myDimensionProperties = Me.Axes(0).GetDimensionProperties(True)
                            If myDimensionProperties <> "" Then
                                myMdx &= "DIMENSION PROPERTIES|"
                                myMdx = myMdx & myDimensionProperties & "|"
                            End If
                        End If
                        myMdx &= "ON AXIS(0)|"
                    End If

                    ' With an existing row axis, the other row hierarchies are combined with MySet
                    ' using the same three layouts as the column branch.
                    If Me.Axes.Count > 1 Then
                        'Comma Separator
                        myMdx &= ",|"
                        ' NON EMPTY is added to the new row set only when both the caller's row
                        ' flag and the pivot's NonEmptyOnRows setting are true.
                        If MyCheckNonEmptyOnRow AndAlso Me.NonEmptyOnRows Then
                            myMdx &= "NON EMPTY|"
                        End If

                        Dim myCount As Integer = MyHeirarchies.Count
                        If myCount = 1 Then
                            myMdx &= "{|"
                            myMdx = myMdx & MySet & "|"
                            myMdx &= "}|"
                        ElseIf myCount = 2 Then
                            myMdx &= "CrossJoin|"
                            myMdx &= "(|"
                            For myPos = 0 To MyHeirarchies.Count - 1
                                If MyHeirarchies(myPos).Equals(MyHierarchy.UniqueName) Then Exit For
                            Next
                            ' Two row hierarchies: MySet goes first only when it matches index 0.
                            ' Otherwise, including when no match is found, hierarchy 0 comes
                            ' first.
                            If myPos = 0 Then
                                myMdx &= "{|"
                                myMdx = myMdx & MySet & "|"
                                myMdx &= "}|"
                                myMdx &= ",|"
                                myMdx &= Me.Axes(1).GetSetForHierarchies(MyHeirarchies(MyHeirarchies.Count - 1))
                            Else
                                myMdx &= Me.Axes(1).GetSetForHierarchies(MyHeirarchies(0))
                                myMdx &= ",|"
                                myMdx &= "{|"
                                myMdx = myMdx & MySet & "|"
                                myMdx &= "}|"
                            End If
                            myMdx &= ")|"
                        ElseIf myCount > 2 Then
                            For myPos = 0 To MyHeirarchies.Count - 1
                                If MyHeirarchies(myPos).Equals(MyHierarchy.UniqueName) Then Exit For
                            Next
                            Dim myRowHierarchies As String = ""
                            Select Case True
                                Case myPos = 0
                                    myMdx &= "CrossJoin|"
                                    myMdx &= "(|"
                                    myMdx &= "{|"
                                    myMdx = myMdx & MySet & "|"
                                    myMdx &= "}|"
                                    myMdx &= ",|"
                                    ' Joins the row hierarchy names after the first into one
                                    ' comma-separated string for a single GetSetForHierarchies
                                    ' call on axis 1.
                                    For myCtr As Integer = 1 To MyHeirarchies.Count - 1
                                        If myRowHierarchies <> "" Then
                                            myRowHierarchies &= ","
                                        End If
                                        myRowHierarchies &= MyHeirarchies(myCtr)
                                    Next
                                    myMdx &= Me.Axes(1).GetSetForHierarchies(myRowHierarchies)
                                    myMdx &= ")|"
                                Case myPos = MyHeirarchies.Count - 1
                                    myMdx &= "CrossJoin|"
                                    myMdx &= "(|"
                                    For myCtr As Integer = 0 To MyHeirarchies.Count - 2
                                        If myRowHierarchies <> "" Then
                                            myRowHierarchies &= ","
                                        End If
                                        myRowHierarchies &= MyHeirarchies(myCtr)
                                    Next
                                    myMdx &= Me.Axes(1).GetSetForHierarchies(myRowHierarchies)
                                    myMdx &= ",|"
                                    myMdx &= "{|"
                                    myMdx = myMdx & MySet & "|"
                                    myMdx &= "}|"
                                    myMdx &= ")|"
                                Case Else
                                    ' The middle-position layout for rows. The inner pair covers
                                    ' row hierarchies 0 and 1, and MySet replaces hierarchy 1 when
                                    ' the match is at index 1.
                                    Dim myRowCrossJoin As String = ""
                                    myRowCrossJoin &= "CrossJoin|"
                                    myRowCrossJoin &= "(|"
                                    myRowCrossJoin &= Me.Axes(1).GetSetForHierarchies(MyHeirarchies(0))
                                    myRowCrossJoin &= ",|"
                                    If myPos = 1 Then
                                        myRowCrossJoin &= "{|"
                                        myRowCrossJoin = myRowCrossJoin & MySet & "|"
                                        myRowCrossJoin &= "}|"
                                    Else
                                        myRowCrossJoin &= Me.Axes(1).GetSetForHierarchies(MyHeirarchies(1))
                                    End If
                                    myRowCrossJoin &= ")|"
                                    Dim myRemaining As Integer = MyHeirarchies.Count - 3
                                    If myRemaining >= 0 Then
                                        ' Opens Count minus 2 CrossJoin parentheses, each closed
                                        ' by the following loop. For three row hierarchies with
                                        ' the match at index 1, the result is
                                        ' CrossJoin(CrossJoin(set(H0),{MySet}),set(H2)).
                                        For myCtr As Integer = 2 To MyHeirarchies.Count - 1
                                            myMdx &= "CrossJoin|"
                                            myMdx &= "(|"
                                        Next
                                        myMdx &= myRowCrossJoin
                                        For myCtr As Integer = 2 To MyHeirarchies.Count - 1
                                            myRowHierarchies = MyHeirarchies(myCtr)
                                            myMdx &= ",|"
                                            If myRowHierarchies.Equals(MyHierarchy.UniqueName) Then
                                                myMdx &= "{|"
                                                myMdx = myMdx & MySet & "|"
                                                myMdx &= "}|"
                                            Else
                                                myMdx &= Me.Axes(1).GetSetForHierarchies(myRowHierarchies)
                                            End If
                                            myMdx &= ")|"
                                        Next
                                    End If
                            End Select
                        End If

                        ' Axis 1's dimension properties follow the rebuilt row set, whichever
                        ' layout produced it.
                        myDimensionProperties = Me.Axes(1).GetDimensionProperties(True)
                        If myDimensionProperties <> "" Then
                            myMdx &= "DIMENSION PROPERTIES|"
                            myMdx = myMdx & myDimensionProperties & "|"
                        End If
                        myMdx &= "ON AXIS(1)|"
                    Else
                        ' With no existing row axis, MySet alone becomes axis 1. It is preceded by
                        ' the comma that separates it from axis 0.
                        myMdx &= ",|"
                        myMdx &= "{|"
                        myMdx = myMdx & MySet & "|"
                        myMdx &= "}|"
                        myMdx &= "ON AXIS(1)|"
                    End If

                    'Set the From Clause
                    myMdx &= "FROM|"

                    'The Cube is now known from the Axis options
                    myMdx = myMdx & Me.ReformattedCubeName & "|"

                    ' Uses the same filter-merging rule as the column branch: the member's slice
                    ' is joined only when missing, and it stands alone when the pivot has no
                    ' filter.
                    If Me.WhereClause <> "" Then
                        myWhereClause = Me.GetWhereClause(MyHierarchy)
                        If myWhereClause <> "" AndAlso Not myWhereClause.Contains(MyMember.WhereClause) Then
                            myWhereClause &= " ,|"
                            myWhereClause &= MyMember.WhereClause
                        ElseIf myWhereClause = "" Then
                            myWhereClause &= MyMember.WhereClause
                        End If
                        If Me.WhereClause <> "" AndAlso myWhereClause <> "" Then
                            myMdx = myMdx & "WHERE|( " & myWhereClause & " )"
                        End If
                    Else
                        myMdx = myMdx & "WHERE|( " & MyMember.WhereClause & " )"
                    End If

                    ' Formats the finished rows query, as the column branch does.
                    myMdx = FormatMdx(myMdx)
            End Select
        Catch ex As Exception
            ' Also reached when MyMember is Nothing, since reading AxisIndex throws. Failures from
            ' Axes, GetSetForHierarchies and FormatMdx land here too.
            myMdx = ""
        End Try
        ' After an exception the caller receives an empty string rather than a partial query.
        Return myMdx
    End Function

#End Region

End Class

End Namespace
