' Builds the axis set for an average top/bottom MDX query from the parser's hierarchies, and adds
' a calculated average member to the shared mvarWithMember text for each hierarchy that has a
' Hierarchy object. Stage 1 turns each hierarchy into one set element and collects the WITH
' definitions. Stage 2 nests those elements into a CrossJoin chain and ends it with a pipe. The
' WITH text is added only when a non-empty axis set is returned, so the two pieces stay in step.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings

Namespace OlapParser

    Partial Public Class Parser

        ''' <summary>
        ''' Returns an empty string, leaving mvarWithMember untouched, when TopBottomExpression or
        ''' TopBottomMeasure is empty, when there are no hierarchies, or when the only hierarchy has
        ''' no Hierarchy object.
        ''' </summary>
        Private Function GetAverageTopBottomMdx() As String

            Dim AxisSet As String
            Dim WithMembers As String
            Dim L1X As CVStrings
            Dim H As String
            Dim PH As ParserHierarchy
            Dim M As String
            Dim LastIndex As Integer
            Dim CrossJoinSet As String
            Dim ColIndex As Integer
            Dim RowIndex As Integer
            Dim ColHierarchyCount As Integer
            Dim TopBottomMembers() As String
            Dim SetCount As Integer

            If String.IsNullOrEmpty(Me.TopBottomExpression) Then
                Return String.Empty
            End If

            If ParserHierarchies.Count <= 0 Then
                Return String.Empty
            End If

            If String.IsNullOrEmpty(Me.TopBottomMeasure) Then
                Return String.Empty
            End If

            ColHierarchyCount = ParserHierarchies.Count

            ' With several hierarchies, entries without a Hierarchy object are allowed, and they
            ' supply their command expression instead of an average member.
            If ColHierarchyCount = 1 Then

                If IsNothing(ParserHierarchies(0).Hierarchy) Then
                    Return String.Empty
                End If

            End If

            '# Stage 1 - Generate Template
            '##############################################################################################################################################
            L1X = New Cydalio.Common.Strings.CVStrings
            WithMembers = ""
            AxisSet = ""

            For Each PH In ParserHierarchies

                H = ""
                M = ""

                ' An empty command is skipped, so L1X can hold fewer elements than
                ' ParserHierarchies.
                If IsNothing(PH.Hierarchy) Then

                    H = PH.GetHeirarchyCommandWithFunction

                    If Not String.IsNullOrEmpty(H) Then
                        H = "{" & H & "}"
                        L1X.Add(H)
                    End If

                Else

                    ' The same name is used in the axis and in the WITH definition; for example,
                    ' UniqueName [Time] with Caption Year gives [Time].[Year Average].
                    H = PH.UniqueName & ".[" & PH.Caption & " Average]"
                    L1X.Add(H)

                    'Build Template
                    M &= "'|"
                    M &= "Avg(Generate(SET_|,{DIMENSION_|.CurrentMember}))"
                    M &= "'|"
                    M = Replace(M, "DIMENSION_|", PH.UniqueName)
                    M = Replace(M, "SET_|", Me.SetExpression)

                    ' Appends MEMBER|name|AS|'|expression'| to the accumulated WITH text in one
                    ' concatenation.
                    TopBottomMembers = New String(4) {}
                    TopBottomMembers(0) = WithMembers
                    TopBottomMembers(1) = "MEMBER|"
                    TopBottomMembers(2) = H
                    TopBottomMembers(3) = "|AS|"
                    TopBottomMembers(4) = M
                    WithMembers = String.Concat(TopBottomMembers)

                End If

            Next

            '# Stage 2 - Build Axis Set
            '##############################################################################################################################################
            If L1X.Count > 0 Then

                SetCount = L1X.Count

                If SetCount = 1 Then

                    AxisSet &= "{"
                    AxisSet &= L1X(0)
                    AxisSet &= "}"

                ElseIf SetCount = 2 Then

                    AxisSet &= "CrossJoin"
                    AxisSet &= "("
                    AxisSet &= "{"
                    AxisSet &= L1X(0)
                    AxisSet &= "}"
                    AxisSet &= ","
                    AxisSet &= "{"
                    AxisSet &= L1X(1)
                    AxisSet &= "}"
                    AxisSet &= ")"

                ElseIf SetCount > 2 Then

                    CrossJoinSet = ""
                    CrossJoinSet &= "CrossJoin"
                    CrossJoinSet &= "("
                    CrossJoinSet &= "{"
                    CrossJoinSet &= L1X(0)
                    CrossJoinSet &= "}"
                    CrossJoinSet &= ","
                    CrossJoinSet &= "{"
                    CrossJoinSet &= L1X(1)
                    CrossJoinSet &= "}"
                    CrossJoinSet &= ")"

                    ' SetCount is above 2 here, so LastIndex is at least 0 and the nesting always
                    ' runs.
                    LastIndex = L1X.Count - 3

                    If LastIndex >= 0 Then

                        For ColIndex = 2 To L1X.Count - 1
                            AxisSet &= "CrossJoin"
                            AxisSet &= "("
                        Next

                        AxisSet &= CrossJoinSet

                        For RowIndex = 2 To L1X.Count - 1
                            AxisSet &= ","
                            AxisSet &= "{"
                            AxisSet &= L1X(RowIndex)
                            AxisSet &= "}"
                            AxisSet &= ")"
                        Next

                    End If

                End If

                ' Every non-empty axis set ends with a pipe.
                AxisSet &= "|"

            End If

            ' AxisSet is empty only when L1X is empty, and then no average member was built
            ' either.
            If Not String.IsNullOrEmpty(AxisSet) Then
                ' Appends rather than replaces, so a second call on the same parser adds the
                ' members again.
                mvarWithMember &= WithMembers
                Return AxisSet
            Else
                Return String.Empty
            End If

        End Function

    End Class

End Namespace
