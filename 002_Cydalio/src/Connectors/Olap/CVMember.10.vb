' Left out of the build: private MDX helpers of CVMember written for another design of the class (names that exist nowhere); nothing calls them; see README.
Option Strict On
Option Explicit On

Imports Cydalio.Data
Imports Cydalio.Olap.Data

Namespace Connectors.Olap
Partial Public Class CVMember
	Inherits BaseObject

    ''' <summary>
    ''' Builds an MDX set expression in two stages. The first stage starts from the owner's exact
    ''' runtime type and this member's own option. The second wraps that result once per entry in
    ''' Children, using each child's FunctionalOption. MyRankSetName is used only when the owner is
    ''' a Hierarchy or a Member; Level and CVRangeMember owners start from their own sets. mvarOwner
    ''' must not be Nothing, since GetType is called on it.
    ''' </summary>
    Public Function GetRankUniqueName(ByVal MyRankSetName As String) As String

        Dim strExpression As String
        Dim strHierarchyName As String

        Dim objMember As Member
        Dim strFilterExpression As String
        Dim objSearchConditions As SearchConditions
        Dim strConditionExpression As String

        Dim objLevel As Level
        Dim strLevelExpression As String
        Dim objLevelConditions As SearchConditions

        Dim objRangeMember As CVRangeMember
        Dim strRangeExpression As String
        Dim strChildExpression As String

        Dim strBaseExpression As String
        Dim objChild As CVMember
        Dim strChildFilter As String
        Dim objChildConditions As SearchConditions
        Dim strChildConditions As String

        ' Reused by every Descendants and LastPeriods branch. Each one redimensions it to six
        ' fresh slots without Preserve and joins them with String.Concat, so text from an earlier
        ' use never carries over.
        Dim strParts() As String

        strExpression = String.Empty
        strHierarchyName = String.Empty

        ' Select Case True runs only the first Case whose test is True. Each test compares exact
        ' types with Is, so an owner whose type merely derives from one of these four matches none
        ' of them. That leaves both strings empty, which also skips the children loop and returns
        ' "".
        Select Case True

            ' A Hierarchy owner passes the rank set name through unchanged, so "S" stays "S"
            ' before any child wrapping.
            Case mvarOwner.GetType() Is GetType(Hierarchy)

                strHierarchyName = CType(mvarOwner, Hierarchy).UniqueName
                strExpression = MyRankSetName

            ' For a Member owner, every option except Children builds from an empty string. An
            ' option with no case here, such as LastChild, or a guard that fails, therefore leaves
            ' the expression empty, and the method returns "".
            Case mvarOwner.GetType() Is GetType(Member)

                objMember = CType(mvarOwner, Member)
                strExpression = String.Empty
                strHierarchyName = objMember.Hierarchy.UniqueName

                ' Most options wrap the rank set in Generate, which evaluates the inner set once
                ' per member of MyRankSetName with CurrentMember bound to that member. With set
                ' "S", hierarchy "[H]" and PrevMember, the result is "Generate
                ' (|{S},|{[H].CurrentMember,|[H].CurrentMember.PrevMember|}|)". The "|" characters
                ' are part of the literal text and are returned as they are.
                Select Case mvarMemberOption

                    Case MemberOption.Children

                        strExpression = MyRankSetName

                    Case MemberOption.Descendants

                        ' Descendants is produced only when a descendant level is set and its
                        ' LevelNumber is at least the owner member's level. For example, an owner
                        ' on level 1 with target level 3 qualifies, while target level 0 yields
                        ' "". The SELF flag makes Descendants return only the members on exactly
                        ' that level.
                        If mvarDescendantLevel IsNot Nothing AndAlso mvarDescendantLevel.LevelNumber >= objMember.Level.LevelNumber Then

                            strExpression = strExpression & "Generate (|"
                            strExpression = strExpression & "{" & MyRankSetName & "},|"
                            strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"

                            ' The tail is joined from six parts: the Generate prefix, then
                            ' "Descendants ( [H].CurrentMember,[L],SELF )". No "|" follows the
                            ' call before the closing "}|)" is appended.
                            ReDim strParts(5)

                            strParts(0) = strExpression
                            strParts(1) = "Descendants ( "
                            strParts(2) = strHierarchyName
                            strParts(3) = ".CurrentMember,"
                            strParts(4) = mvarDescendantLevel.UniqueName
                            strParts(5) = ",SELF )"

                            strExpression = String.Concat(strParts)
                            strExpression = strExpression & "}|"
                            strExpression = strExpression & ")"

                        End If

                    Case MemberOption.PrevMember

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & MyRankSetName & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.PrevMember|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.NextMember

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & MyRankSetName & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.NextMember|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.LastPeriods

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & MyRankSetName & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"

                        ReDim strParts(5)

                        strParts(0) = strExpression
                        strParts(1) = "LastPeriods("
                        ' Periods is formatted with ToString, so Periods = 3 gives
                        ' "LastPeriods(3,[H].CurrentMember)". That is the current member and the
                        ' two periods before it.
                        strParts(2) = Me.Periods.ToString()
                        strParts(3) = ","
                        strParts(4) = strHierarchyName
                        strParts(5) = ".CurrentMember)"

                        strExpression = String.Concat(strParts)
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.FirstChild

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & MyRankSetName & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.FirstChild|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.FirstSibling

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & MyRankSetName & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.FirstSibling|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.LastSibling

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & MyRankSetName & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.LastSibling|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    ' Filter ignores MyRankSetName. The search conditions build their own
                    ' expression over the owner member's .CHILDREN set, and if they return nothing
                    ' the expression stays empty.
                    Case MemberOption.Filter

                        If Not Me.SearchConditions Is Nothing Then

                            strFilterExpression = ""
                            strFilterExpression = Me.SearchConditions.GetExpression(objMember.UniqueName & ".CHILDREN")

                            If Not String.IsNullOrEmpty(strFilterExpression) Then
                                strExpression = strFilterExpression
                            End If

                        End If

                    ' Conditions applies only when SearchConditions is exactly of type
                    ' SearchConditions; a derived type fails the Is test and leaves the expression
                    ' empty. GetDescendants receives the owner's .CHILDREN set with False as its
                    ' second argument.
                    Case MemberOption.Conditions

                        If Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType() Is GetType(SearchConditions) Then

                            objSearchConditions = CType(Me.SearchConditions, SearchConditions)
                            strConditionExpression = objSearchConditions.GetDescendants(objMember.UniqueName & ".CHILDREN", False)

                            If Not String.IsNullOrEmpty(strConditionExpression) Then
                                strExpression = strConditionExpression
                            End If

                        End If

                End Select

            ' A Level owner starts from all members of that level, so "[H].[L]" becomes
            ' "[H].[L].ALLMEMBERS". The rank set name is not used in this case.
            Case mvarOwner.GetType() Is GetType(Level)

                objLevel = CType(mvarOwner, Level)

                strExpression = objLevel.UniqueName
                strHierarchyName = objLevel.Hierarchy.UniqueName
                strExpression = strExpression & ".ALLMEMBERS"
                strLevelExpression = String.Empty

                If Me.SearchConditions IsNot Nothing AndAlso strExpression <> "" Then

                    strLevelExpression = Me.SearchConditions.GetExpression(strExpression)

                ElseIf Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType() Is GetType(SearchConditions) Then

                    objLevelConditions = CType(Me.SearchConditions, SearchConditions)
                    strLevelExpression = objLevelConditions.GetDescendants(strExpression, False)

                End If

                ' Search conditions replace the ALLMEMBERS set only when they return text;
                ' otherwise the plain ALLMEMBERS set stands.
                If Not String.IsNullOrEmpty(strLevelExpression) Then
                    strExpression = strLevelExpression
                End If

            ' A CVRangeMember owner starts from the range's own Expression, while
            ' strRangeExpression collects any wrapped form. The wrapped form replaces the range
            ' only if it is non-empty. Options without a case here, a failed Descendants guard or
            ' an empty filter result all fall back to the bare range expression.
            Case mvarOwner.GetType() Is GetType(CVRangeMember)

                objRangeMember = CType(mvarOwner, CVRangeMember)

                strHierarchyName = objRangeMember.Hierarchy.UniqueName
                strExpression = objRangeMember.Expression
                strRangeExpression = String.Empty

                Select Case mvarMemberOption

                    Case MemberOption.Children

                        ' With range "R" and hierarchy "[H]" the result is "Generate
                        ' (|{R},|{[H].CurrentMember,|[H].CurrentMember.CHILDREN|}|)". Each member
                        ' of the range is followed by its children.
                        strRangeExpression = "Generate (|"
                        strRangeExpression = strRangeExpression & "{" & strExpression & "},|"
                        strRangeExpression = strRangeExpression & "{" & objRangeMember.Hierarchy.UniqueName & ".CurrentMember,|"
                        strRangeExpression = strRangeExpression & objRangeMember.Hierarchy.UniqueName & ".CurrentMember.CHILDREN|"
                        strRangeExpression = strRangeExpression & "}|"
                        strRangeExpression = strRangeExpression & ")"

                    Case MemberOption.Descendants

                        ' Same guard as in the Member owner case, but measured against the range
                        ' member's Level.
                        If mvarDescendantLevel IsNot Nothing AndAlso mvarDescendantLevel.LevelNumber >= objRangeMember.Level.LevelNumber Then

                            strRangeExpression = "Generate (|"
                            strRangeExpression = strRangeExpression & "{" & strExpression & "},|"
                            strRangeExpression = strRangeExpression & "{" & objRangeMember.Hierarchy.UniqueName & ".CurrentMember,|"

                            ReDim strParts(5)

                            strParts(0) = strRangeExpression
                            strParts(1) = "Descendants ( "
                            strParts(2) = objRangeMember.Hierarchy.UniqueName
                            strParts(3) = ".CurrentMember,"
                            strParts(4) = mvarDescendantLevel.UniqueName
                            strParts(5) = ",SELF )"

                            strRangeExpression = String.Concat(strParts)
                            strRangeExpression = strRangeExpression & "}|"
                            strRangeExpression = strRangeExpression & ")"

                        End If

                    ' The filter is built over "[H].CurrentMember.CHILDREN" and placed inside
                    ' Generate as the second set element, so it is evaluated once per member of
                    ' the range. An empty filter result leaves the range expression unwrapped.
                    Case MemberOption.Filter

                        If Not Me.SearchConditions Is Nothing Then

                            strChildExpression = String.Empty
                            strChildExpression = Me.SearchConditions.GetExpression(objRangeMember.Hierarchy.UniqueName & ".CurrentMember.CHILDREN")

                            If Not String.IsNullOrEmpty(strChildExpression) Then

                                strRangeExpression = "Generate (|"
                                strRangeExpression = strRangeExpression & "{" & strExpression & "},|"
                                strRangeExpression = strRangeExpression & "{" & objRangeMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                strRangeExpression = strRangeExpression & strChildExpression
                                strRangeExpression = strRangeExpression & "}|"
                                strRangeExpression = strRangeExpression & ")"

                            End If

                        End If

                End Select

                ' Only a non-empty wrapped form overrides the range's own expression.
                If Not String.IsNullOrEmpty(strRangeExpression) Then
                    strExpression = strRangeExpression
                End If

        End Select

        ' Children are applied only when there is a non-empty expression and hierarchy name to
        ' build on. An unmatched owner type, or an owner option that produced nothing, therefore
        ' skips them entirely.
        If Children IsNot Nothing AndAlso Children.Count > 0 AndAlso Not String.IsNullOrEmpty(strExpression) AndAlso Not String.IsNullOrEmpty(strHierarchyName) Then

            ' Seeds the base so the first child wraps the owner-stage expression. Each later child
            ' wraps the previous child's result, so children Children then FirstChild give a
            ' Generate whose first set is itself a Generate.
            strBaseExpression = strExpression

            For Each objChild In Children

                ' A child that produced nothing does not replace the base, so the next child
                ' builds on the last non-empty expression. If the last child produces nothing, the
                ' method returns that expression.
                If Not String.IsNullOrEmpty(strExpression) Then
                    strBaseExpression = strExpression
                End If

                ' Cleared before each child so the branches below start from an empty string
                ' rather than appending to the previous child's text.
                strExpression = String.Empty

                ' Each child is dispatched on its own FunctionalOption, not on mvarMemberOption.
                ' It also reads its own Periods, DescendantLevel and SearchConditions, while the
                ' hierarchy name stays the owner's.
                Select Case objChild.FunctionalOption

                    Case MemberOption.Children

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & strBaseExpression & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.CHILDREN|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.Descendants

                        ' Unlike the owner-level Descendants cases, a child needs only a
                        ' DescendantLevel; no level-number comparison is made.
                        If Not objChild.DescendantLevel Is Nothing Then

                            strExpression = strExpression & "Generate (|"
                            strExpression = strExpression & "{" & strBaseExpression & "},|"
                            strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"

                            ReDim strParts(5)

                            strParts(0) = strExpression
                            strParts(1) = "Descendants ( "
                            strParts(2) = strHierarchyName
                            strParts(3) = ".CurrentMember,"
                            strParts(4) = objChild.DescendantLevel.UniqueName
                            strParts(5) = ",SELF )"

                            strExpression = String.Concat(strParts)
                            strExpression = strExpression & "}|"
                            strExpression = strExpression & ")"

                        End If

                    Case MemberOption.PrevMember

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & strBaseExpression & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.PrevMember|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.NextMember

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & strBaseExpression & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.NextMember|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.LastPeriods

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & strBaseExpression & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"

                        ReDim strParts(5)

                        strParts(0) = strExpression
                        strParts(1) = "LastPeriods("
                        ' The period count comes from the child.
                        strParts(2) = objChild.Periods.ToString()
                        strParts(3) = ","
                        strParts(4) = strHierarchyName
                        strParts(5) = ".CurrentMember)"

                        strExpression = String.Concat(strParts)
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.FirstChild

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & strBaseExpression & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.FirstChild|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.FirstSibling

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & strBaseExpression & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.FirstSibling|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    ' LastChild is handled for children only; neither owner-level option switch
                    ' has a branch for it.
                    Case MemberOption.LastChild

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & strBaseExpression & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.LastChild|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    Case MemberOption.LastSibling

                        strExpression = strExpression & "Generate (|"
                        strExpression = strExpression & "{" & strBaseExpression & "},|"
                        strExpression = strExpression & "{" & strHierarchyName & ".CurrentMember,|"
                        strExpression = strExpression & strHierarchyName & ".CurrentMember.LastSibling|"
                        strExpression = strExpression & "}|"
                        strExpression = strExpression & ")"

                    ' A child Filter passes the base set itself to its search conditions rather
                    ' than a .CHILDREN set. The result replaces the expression only when
                    ' non-empty.
                    Case MemberOption.Filter

                        If Not objChild.SearchConditions Is Nothing Then

                            strChildFilter = objChild.SearchConditions.GetExpression(strBaseExpression)

                            If Not String.IsNullOrEmpty(strChildFilter) Then
                                strExpression = strChildFilter
                            End If

                        End If

                    ' Uses the same exact-type test as the owner-level Conditions case;
                    ' GetDescendants receives the base set with False as its second argument.
                    Case MemberOption.Conditions

                        If objChild.SearchConditions IsNot Nothing AndAlso objChild.SearchConditions.GetType() Is GetType(SearchConditions) Then

                            objChildConditions = CType(objChild.SearchConditions, SearchConditions)
                            strChildConditions = objChildConditions.GetDescendants(strBaseExpression, False)

                            If Not String.IsNullOrEmpty(strChildConditions) Then
                                strExpression = strChildConditions
                            End If

                        End If

                End Select

            Next

            If String.IsNullOrEmpty(strExpression) Then
                strExpression = strBaseExpression
            End If

        End If

        ' The result is the last non-empty value among the owner-stage expression and the child
        ' results, or "" when the owner stage produced nothing.
        Return strExpression

    End Function

End Class
End Namespace
