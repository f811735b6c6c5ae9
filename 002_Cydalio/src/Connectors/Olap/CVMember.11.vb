' Left out of the build: private MDX helpers of CVMember written for another design of the class (names that exist nowhere); nothing calls them; see README.
Namespace Connectors.Olap
Partial Public Class CVMember
    Inherits BaseObject


    ''' <summary>
    ''' Builds an MDX set expression for this member selection in two stages. The first stage starts
    ''' from the owner object (a Hierarchy, Member, Level or CVRangeMember) and this object's own
    ''' option. The second stage wraps that result once per entry in Children, each wrap taking the
    ''' previous set as its input. The result is empty when the owner's type matches none of the
    ''' four cases, because nothing else assigns strCurrentMember.
    ''' </summary>
    Private Function GetMdx() As String

        ' strParentDimensionUN holds the owner's hierarchy unique name in every branch. The
        ' Children stage uses it to form CurrentMember references and does not run while it is
        ' empty.
        Dim strParentDimensionUN As String
        Dim strCurrentMember As String
        Dim strFilter As String
        Dim objFilterCond As SearchConditions
        Dim objMember As Member
        Dim strRealFilter As String
        Dim objSubCond As SearchConditions
        Dim strSubCond As String
        Dim objLevel As Level
        Dim strLevelFilter As String
        Dim objLevelCond As SearchConditions
        Dim objCVRangeMember As CVRangeMember
        Dim strMainFunc As String
        Dim strRangeFilter As String
        Dim strPreviousSet As String
        Dim objCVMember As CVMember
        Dim strChildrenFilter As String
        Dim strItemFilter As String
        Dim objNewLevel As Level
        Dim objItemCond As SearchConditions
        Dim strItemCond As String

        ' Both start empty, so an owner of any other type leaves them empty, which skips the
        ' Children stage and makes the function return an empty string.
        strCurrentMember = String.Empty
        strParentDimensionUN = String.Empty

        ' Each case compares the exact runtime type with Is, so a subclass of Hierarchy, Member,
        ' Level or CVRangeMember matches none of them. mvarOwner must not be Nothing, since
        ' calling GetType on Nothing throws a NullReferenceException.
        Select Case True

            Case mvarOwner.GetType() Is GetType(Hierarchy)

                ' For a hierarchy owner the starting set is every member of the hierarchy, so a
                ' unique name H becomes "H.ALLMEMBERS".
                strParentDimensionUN = CType(mvarOwner, Hierarchy).UniqueName
                strCurrentMember = CType(mvarOwner, Hierarchy).UniqueName
                strCurrentMember = strCurrentMember & ".ALLMEMBERS"

                strFilter = String.Empty
                ' When search conditions exist they are given the ALLMEMBERS set and may return a
                ' filtered expression. The unfiltered set is kept when they return an empty string
                ' or Nothing.
                If Me.SearchConditions IsNot Nothing AndAlso strCurrentMember <> "" Then
                    strFilter = Me.SearchConditions.GetMdx(strCurrentMember)
                ElseIf Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType() Is GetType(SearchConditions) Then
                    objFilterCond = CType(Me.SearchConditions, SearchConditions)
                    strFilter = objFilterCond.GetMdx(strCurrentMember, False)
                End If

                If Not String.IsNullOrEmpty(strFilter) Then
                    strCurrentMember = strFilter
                End If

            Case mvarOwner.GetType() Is GetType(Member)

                ' For a member owner the starting set is the member itself, modified below by
                ' mvarMemberOption. An option not listed below leaves the bare unique name.
                objMember = CType(mvarOwner, Member)
                strCurrentMember = objMember.UniqueName
                strParentDimensionUN = objMember.Hierarchy.UniqueName

                Select Case mvarMemberOption

                    Case Cydalio.Olap.Data.MemberOption.Option_ChildrenMembers
                        strCurrentMember = strCurrentMember & ".CHILDREN"

                    Case Cydalio.Olap.Data.MemberOption.Option_AllDescendents
                        ' The Descendants form is used only when a target level is set and sits at
                        ' the member's depth or deeper. For a member at depth 2, a level of depth
                        ' 4 gives "Descendants ( <member>,<level>,SELF )", while a level of depth
                        ' 1 leaves the bare unique name.
                        If mvarDescendantLevel IsNot Nothing AndAlso mvarDescendantLevel.Depth >= objMember.Level.Depth Then
                            strCurrentMember = "Descendants ( " & objMember.UniqueName & "," & mvarDescendantLevel.UniqueName & ",SELF )"
                        End If

                    Case Cydalio.Olap.Data.MemberOption.Option_PrevMember
                        strCurrentMember = strCurrentMember & ".PrevMember"

                    Case Cydalio.Olap.Data.MemberOption.Option_NextMember
                        strCurrentMember = strCurrentMember & ".NextMember"

                    Case Cydalio.Olap.Data.MemberOption.Option_LastPeriods
                        ' PeriodsCount is inserted as its decimal text, so a count of 3 and member
                        ' M give "LastPeriods(3,M)".
                        strCurrentMember = "LastPeriods(" & Me.PeriodsCount.ToString() & "," & objMember.UniqueName & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_FirstChild
                        strCurrentMember = strCurrentMember & ".FirstChild"

                    Case Cydalio.Olap.Data.MemberOption.Option_FirstSibling
                        strCurrentMember = strCurrentMember & ".FirstSibling"

                    Case Cydalio.Olap.Data.MemberOption.Option_LastSibling
                        strCurrentMember = strCurrentMember & ".LastSibling"

                    Case Cydalio.Olap.Data.MemberOption.Option_FilteredChildren
                        ' The conditions receive the member's CHILDREN set. If they yield nothing,
                        ' the expression falls back to the bare member, not to its children.
                        If Not (Me.SearchConditions Is Nothing) Then
                            strRealFilter = ""
                            strRealFilter = Me.SearchConditions.GetMdx(strCurrentMember & ".CHILDREN")
                            If Not String.IsNullOrEmpty(strRealFilter) Then
                                strCurrentMember = strRealFilter
                            End If
                        End If

                    Case Cydalio.Olap.Data.MemberOption.Option_SearchedChildren
                        ' Only an object whose runtime type is exactly SearchConditions takes this
                        ' path, using the two-argument GetMdx overload with False. As in the
                        ' filtered case, an empty result leaves the bare member.
                        If Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType() Is GetType(SearchConditions) Then
                            objSubCond = CType(Me.SearchConditions, SearchConditions)
                            strSubCond = objSubCond.GetMdx(strCurrentMember & ".CHILDREN", False)
                            If Not String.IsNullOrEmpty(strSubCond) Then
                                strCurrentMember = strSubCond
                            End If
                        End If

                    ' PeriodLevel is read without a check, so it must be set when this option is
                    ' chosen; ClosingPeriod below has the same requirement.
                    Case Cydalio.Olap.Data.MemberOption.Option_OpeningPeriod
                        strCurrentMember = "OpeningPeriod(" & Me.PeriodLevel.UniqueName & "," & objMember.UniqueName & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_ClosingPeriod
                        strCurrentMember = "ClosingPeriod(" & Me.PeriodLevel.UniqueName & "," & objMember.UniqueName & ")"

                End Select

            Case mvarOwner.GetType() Is GetType(Level)

                objLevel = CType(mvarOwner, Level)
                ' Level owners follow the hierarchy pattern: every member of the level, optionally
                ' replaced by what the search conditions return for that set. The parent name
                ' comes from the level's hierarchy.
                strCurrentMember = objLevel.UniqueName
                strParentDimensionUN = objLevel.Hierarchy.UniqueName
                strCurrentMember = strCurrentMember & ".ALLMEMBERS"

                strLevelFilter = String.Empty
                If Me.SearchConditions IsNot Nothing AndAlso strCurrentMember <> "" Then
                    strLevelFilter = Me.SearchConditions.GetMdx(strCurrentMember)
                ElseIf Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType() Is GetType(SearchConditions) Then
                    objLevelCond = CType(Me.SearchConditions, SearchConditions)
                    strLevelFilter = objLevelCond.GetMdx(strCurrentMember, False)
                End If

                If Not String.IsNullOrEmpty(strLevelFilter) Then
                    strCurrentMember = strLevelFilter
                End If

            Case mvarOwner.GetType() Is GetType(CVRangeMember)

                ' A range owner already supplies a finished set through MdxSet. The options below
                ' wrap it in Generate so that each member of the range is expanded in turn through
                ' the hierarchy's CurrentMember.
                objCVRangeMember = CType(mvarOwner, CVRangeMember)
                strParentDimensionUN = objCVRangeMember.Hierarchy.UniqueName
                strCurrentMember = objCVRangeMember.MdxSet
                ' strMainFunc stays empty for options not handled here, and for the descendants
                ' and filtered cases when their guards fail. The check after the Select then keeps
                ' the range set unchanged.
                strMainFunc = String.Empty

                Select Case mvarMemberOption

                    Case Cydalio.Olap.Data.MemberOption.Option_ChildrenMembers
                        ' The Generate text is assembled piece by piece, with literal "|"
                        ' characters embedded after several pieces. The other cases and the
                        ' Children stage repeat the same layout.
                        strMainFunc = "Generate (|"
                        strMainFunc = strMainFunc & "{" & strCurrentMember & "},|"
                        strMainFunc = strMainFunc & "{" & objCVRangeMember.Hierarchy.UniqueName & ".CurrentMember,|"
                        strMainFunc = strMainFunc & objCVRangeMember.Hierarchy.UniqueName & ".CurrentMember.CHILDREN|"
                        strMainFunc = strMainFunc & "}|"
                        strMainFunc = strMainFunc & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_AllDescendents
                        ' As with a single member, the target level must be at the range level's
                        ' depth or deeper; otherwise the range is returned unexpanded.
                        If mvarDescendantLevel IsNot Nothing AndAlso mvarDescendantLevel.Depth >= objCVRangeMember.Level.Depth Then
                            strMainFunc = "Generate (|"
                            strMainFunc = strMainFunc & "{" & strCurrentMember & "},|"
                            strMainFunc = strMainFunc & "{" & objCVRangeMember.Hierarchy.UniqueName & ".CurrentMember,|"
                            strMainFunc = strMainFunc & "Descendants ( " & objCVRangeMember.Hierarchy.UniqueName & ".CurrentMember," & mvarDescendantLevel.UniqueName & ",SELF )"
                            strMainFunc = strMainFunc & "}|"
                            strMainFunc = strMainFunc & ")"
                        End If

                    Case Cydalio.Olap.Data.MemberOption.Option_FilteredChildren
                        If Not (Me.SearchConditions Is Nothing) Then
                            strRangeFilter = String.Empty
                            ' The conditions are given the children of the current member, so the
                            ' filter applies to each range member's children inside Generate
                            ' rather than to the range itself.
                            strRangeFilter = Me.SearchConditions.GetMdx(objCVRangeMember.Hierarchy.UniqueName & ".CurrentMember.CHILDREN")
                            If Not String.IsNullOrEmpty(strRangeFilter) Then
                                strMainFunc = "Generate (|"
                                strMainFunc = strMainFunc & "{" & strCurrentMember & "},|"
                                strMainFunc = strMainFunc & "{" & objCVRangeMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                strMainFunc = strMainFunc & strRangeFilter
                                strMainFunc = strMainFunc & "}|"
                                strMainFunc = strMainFunc & ")"
                            End If
                        End If

                End Select

                If Not String.IsNullOrEmpty(strMainFunc) Then
                    strCurrentMember = strMainFunc
                End If

        End Select

        'Each child selection is applied to the set built so far
        If Children IsNot Nothing AndAlso Children.Count > 0 AndAlso Not String.IsNullOrEmpty(strCurrentMember) AndAlso Not String.IsNullOrEmpty(strParentDimensionUN) Then

            ' This stage runs only when there are children and both the starting set and the
            ' hierarchy name are non-empty. strPreviousSet carries the last non-empty set forward
            ' as the input to the next child.
            strPreviousSet = strCurrentMember

            ' Children are visited in collection order and each builds on the result of the one
            ' before, so reordering them changes the expression: FirstChild then PrevMember
            ' differs from PrevMember then FirstChild.
            For Each objCVMember In Children

                ' A child that produced an empty expression does not replace strPreviousSet, so
                ' that child is effectively skipped and the next child works on the last non-empty
                ' set.
                If Not String.IsNullOrEmpty(strCurrentMember) Then
                    strPreviousSet = strCurrentMember
                End If
                ' Cleared before each child so that an unhandled FunctionalOption, or a guard that
                ' fails, shows up as an empty result.
                strCurrentMember = String.Empty

                Select Case objCVMember.FunctionalOption

                    ' For a previous set "H.[A].CHILDREN" and hierarchy H, this yields Generate
                    ' over {H.[A].CHILDREN} of {H.CurrentMember, H.CurrentMember.CHILDREN}, so
                    ' each member is followed by its children.
                    Case Cydalio.Olap.Data.MemberOption.Option_ChildrenMembers
                        strCurrentMember = strCurrentMember & "Generate (|"
                        strCurrentMember = strCurrentMember & "{" & strPreviousSet & "},|"
                        strCurrentMember = strCurrentMember & "{" & strParentDimensionUN & ".CurrentMember,|"
                        strCurrentMember = strCurrentMember & strParentDimensionUN & ".CurrentMember.CHILDREN|"
                        strCurrentMember = strCurrentMember & "}|"
                        strCurrentMember = strCurrentMember & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_AllDescendents
                        ' Unlike the owner stage, no depth comparison is made here; only the
                        ' presence of the child's DescendantLevel is checked.
                        If Not (objCVMember.DescendantLevel Is Nothing) Then
                            strCurrentMember = strCurrentMember & "Generate (|"
                            strCurrentMember = strCurrentMember & "{" & strPreviousSet & "},|"
                            strCurrentMember = strCurrentMember & "{" & strParentDimensionUN & ".CurrentMember,|"
                            strCurrentMember = strCurrentMember & "Descendants ( " & strParentDimensionUN & ".CurrentMember," & objCVMember.DescendantLevel.UniqueName & ",SELF )"
                            strCurrentMember = strCurrentMember & "}|"
                            strCurrentMember = strCurrentMember & ")"
                        End If

                    Case Cydalio.Olap.Data.MemberOption.Option_PrevMember
                        strCurrentMember = strCurrentMember & "Generate (|"
                        strCurrentMember = strCurrentMember & "{" & strPreviousSet & "},|"
                        strCurrentMember = strCurrentMember & "{" & strParentDimensionUN & ".CurrentMember,|"
                        strCurrentMember = strCurrentMember & strParentDimensionUN & ".CurrentMember.PrevMember|"
                        strCurrentMember = strCurrentMember & "}|"
                        strCurrentMember = strCurrentMember & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_NextMember
                        strCurrentMember = strCurrentMember & "Generate (|"
                        strCurrentMember = strCurrentMember & "{" & strPreviousSet & "},|"
                        strCurrentMember = strCurrentMember & "{" & strParentDimensionUN & ".CurrentMember,|"
                        strCurrentMember = strCurrentMember & strParentDimensionUN & ".CurrentMember.NextMember|"
                        strCurrentMember = strCurrentMember & "}|"
                        strCurrentMember = strCurrentMember & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_LastPeriods
                        strCurrentMember = strCurrentMember & "Generate (|"
                        strCurrentMember = strCurrentMember & "{" & strPreviousSet & "},|"
                        strCurrentMember = strCurrentMember & "{" & strParentDimensionUN & ".CurrentMember,|"
                        ' The period count comes from the child's PeriodsCount. Every member of
                        ' the previous set is expanded to that many periods ending at itself.
                        strCurrentMember = strCurrentMember & "LastPeriods(" & objCVMember.PeriodsCount.ToString() & "," & strParentDimensionUN & ".CurrentMember)"
                        strCurrentMember = strCurrentMember & "}|"
                        strCurrentMember = strCurrentMember & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_FirstChild
                        strCurrentMember = strCurrentMember & "Generate (|"
                        strCurrentMember = strCurrentMember & "{" & strPreviousSet & "},|"
                        strCurrentMember = strCurrentMember & "{" & strParentDimensionUN & ".CurrentMember,|"
                        strCurrentMember = strCurrentMember & strParentDimensionUN & ".CurrentMember.FirstChild|"
                        strCurrentMember = strCurrentMember & "}|"
                        strCurrentMember = strCurrentMember & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_FirstSibling
                        strCurrentMember = strCurrentMember & "Generate (|"
                        strCurrentMember = strCurrentMember & "{" & strPreviousSet & "},|"
                        strCurrentMember = strCurrentMember & "{" & strParentDimensionUN & ".CurrentMember,|"
                        strCurrentMember = strCurrentMember & strParentDimensionUN & ".CurrentMember.FirstSibling|"
                        strCurrentMember = strCurrentMember & "}|"
                        strCurrentMember = strCurrentMember & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_LastChild
                        strCurrentMember = strCurrentMember & "Generate (|"
                        strCurrentMember = strCurrentMember & "{" & strPreviousSet & "},|"
                        strCurrentMember = strCurrentMember & "{" & strParentDimensionUN & ".CurrentMember,|"
                        strCurrentMember = strCurrentMember & strParentDimensionUN & ".CurrentMember.LastChild|"
                        strCurrentMember = strCurrentMember & "}|"
                        strCurrentMember = strCurrentMember & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_LastSibling
                        strCurrentMember = strCurrentMember & "Generate (|"
                        strCurrentMember = strCurrentMember & "{" & strPreviousSet & "},|"
                        strCurrentMember = strCurrentMember & "{" & strParentDimensionUN & ".CurrentMember,|"
                        strCurrentMember = strCurrentMember & strParentDimensionUN & ".CurrentMember.LastSibling|"
                        strCurrentMember = strCurrentMember & "}|"
                        strCurrentMember = strCurrentMember & ")"

                    Case Cydalio.Olap.Data.MemberOption.Option_FilteredChildren
                        If Not (objCVMember.SearchConditions Is Nothing) Then

                            strChildrenFilter = String.Empty

                            ' The per-member children form is chosen only when Children holds
                            ' exactly one entry and this object's own option is
                            ' Option_InnerFunction. Otherwise strChildrenFilter stays empty and
                            ' the direct filter below is used.
                            If mvarOwner IsNot Nothing AndAlso Children.Count = 1 AndAlso Me.FunctionalOption = Cydalio.Olap.Data.MemberOption.Option_InnerFunction Then

                                objNewLevel = Nothing

                                ' Both owner checks need a level with a ChildLevel, taken from the
                                ' Level owner itself or from the Member owner's level. Hierarchy
                                ' and CVRangeMember owners never set strChildrenFilter.
                                If mvarOwner.GetType() Is GetType(Level) Then
                                    objNewLevel = CType(mvarOwner, Level)
                                    If Not (objNewLevel.ChildLevel Is Nothing) Then
                                        strChildrenFilter = objCVMember.SearchConditions.GetMdx(strParentDimensionUN & ".CurrentMember.CHILDREN")
                                    End If
                                End If

                                If mvarOwner.GetType() Is GetType(Member) Then
                                    objNewLevel = CType(mvarOwner, Member).Level
                                    If Not (objNewLevel.ChildLevel Is Nothing) Then
                                        strChildrenFilter = objCVMember.SearchConditions.GetMdx(strParentDimensionUN & ".CurrentMember.CHILDREN")
                                    End If
                                End If

                            End If

                            strItemFilter = String.Empty

                            ' With a children filter, each member of the previous set is followed
                            ' by its filtered children inside Generate. Otherwise the child's
                            ' conditions filter the previous set itself.
                            If Not String.IsNullOrEmpty(strChildrenFilter) Then
                                strItemFilter = "Generate (|"
                                strItemFilter = strItemFilter & "{" & strPreviousSet & "},|"
                                strItemFilter = strItemFilter & "{" & strParentDimensionUN & ".CurrentMember,|"
                                strItemFilter = strItemFilter & strChildrenFilter
                                strItemFilter = strItemFilter & "}|"
                                strItemFilter = strItemFilter & ")"
                            Else
                                strItemFilter = objCVMember.SearchConditions.GetMdx(strPreviousSet)
                            End If

                            ' An empty result leaves strCurrentMember empty, so this child is
                            ' skipped in the same way as any other child that produces nothing.
                            If Not String.IsNullOrEmpty(strItemFilter) Then
                                strCurrentMember = strItemFilter
                            End If

                        End If

                    Case Cydalio.Olap.Data.MemberOption.Option_SearchedChildren
                        ' Only exact SearchConditions instances are handled, using the
                        ' two-argument overload applied to the previous set.
                        If objCVMember.SearchConditions IsNot Nothing AndAlso objCVMember.SearchConditions.GetType() Is GetType(SearchConditions) Then
                            objItemCond = CType(objCVMember.SearchConditions, SearchConditions)
                            strItemCond = objItemCond.GetMdx(strPreviousSet, False)
                            If Not String.IsNullOrEmpty(strItemCond) Then
                                strCurrentMember = strItemCond
                            End If
                        End If

                End Select

            Next

            ' If the last child produced nothing, the last non-empty set is returned instead of an
            ' empty string.
            If String.IsNullOrEmpty(strCurrentMember) Then
                strCurrentMember = strPreviousSet
            End If

        End If

        ' Assigning to the function name sets the return value. The result can still be empty when
        ' the owner's type matched no case.
        GetMdx = strCurrentMember
    End Function

End Class
End Namespace
