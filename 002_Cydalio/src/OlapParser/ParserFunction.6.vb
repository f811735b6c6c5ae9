' Builds MDX for one pivot operation by wrapping a caller-supplied set expression, MyMdx, in the
' function that FunctionName selects. Member operations read Tag as a PivotMember and then that
' member's own Tag, which can hold a ParserFunction with ranking or filter settings, a Level to
' descend to or a PivotLevel to drill to. Set functions such as TopCount, Order or Filter read the
' first entries of FunctionParameters. The output is a pipe-delimited token list, not finished
' MDX. Member operations with a usable Tag return their own fragment early, and the other paths
' share the opening prefix and the closing token.
Option Strict On
Imports Cydalio.Connectors.Olap
Imports System.Text
Imports Cydalio.Olap.Data

Namespace OlapParser
Partial Public Class ParserFunction

#Region "Mdx function"
    'Renvoi une partie du code Mdx
    Public Function GetFunctionMdx(ByVal MyMdx As String) As String
        ' Returns MyMdx wrapped in the MDX for FunctionName, with every token ending in
        ' "|"; keep that separator when adding pieces. Example: "TopCount" with Value "10" and
        ' Expression "[Measures].[Sales]" gives "TopCount|(|" & MyMdx & ",|10,
        ' |[Measures].[Sales]|)|".
        Dim ReturnString As String

        ReturnString = ""
        ' Remove and IsolateMember are written as an MDX Filter rather than under their own names,
        ' and this test ignores letter case. For Remove, the Filter case below appends the
        ' condition, so both names give the same text. For IsolateMember, this prefix is kept only
        ' when its case falls through because Tag is not a PivotMember.
        If UCase(FunctionName) = UCase("Remove") OrElse UCase(FunctionName) = UCase("IsolateMember") Then
            ReturnString &= "Filter|(|"
        Else
            ' Every other name is copied verbatim, so a set function such as NonEmpty or Head only
            ' becomes a valid MDX call if FunctionName matches the MDX function's name exactly.
            ReturnString = ReturnString & FunctionName & "|(|"
        End If
        ' MyMdx is appended without its own trailing pipe, and the cases below start their
        ' additions with a comma token, so the argument and the comma share one token, as in
        ' "Filter|(|X, |".
        ReturnString &= MyMdx

        ' The member-based cases below build a whole new fragment and ignore ReturnString. When
        ' Tag is Nothing or not exactly a PivotMember, they skip their Return and fall
        ' through to the closing ")|". The result is then the function name wrapped around MyMdx.
        Select Case FunctionName

            ' The EXCEPT variants drill into the parent member and then subtract those of its
            ' children that a condition, carried by the parent member's Tag, marks for removal.
            Case "DrilldownMemberFilterExcept", "DrilldownMemberFilterExceptWithFilter"
                Dim ParentMember As PivotMember
                Dim ChildrenFunction As ParserFunction
                Dim ExceptString, DrilldownString, FilterString As String
                Dim OutsideCondition, BetweenCondition As String

                ' GetType() Is GetType(...) is an exact type test, so a class derived from
                ' PivotMember does not pass it. The same holds for every such check on
                ' Tag and LinkedObject below.
                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    DrilldownString = String.Empty
                    FilterString = String.Empty
                    ' ExceptString holds only the keyword until DrilldownString and FilterString
                    ' are both known, because EXCEPT takes the drilldown as its first set and the
                    ' filtered children as its second.
                    ExceptString = "EXCEPT|"

                    'Verifier s'il y a un filtre d'inclus.
                    If FunctionName.Contains("DrilldownMemberFilterExceptWithFilter") Then
                        ' The WithFilter form wraps the drilldown in a Filter that drops the
                        ' parent member itself, so MyMdx keeps its other members and gains the
                        ' parent's children in the parent's place.
                        DrilldownString &= "Filter|"
                        DrilldownString &= "(|"
                        DrilldownString &= "DrilldownMember|(|"
                        DrilldownString &= MyMdx
                        DrilldownString &= ", |"
                        DrilldownString = DrilldownString & "{" & ParentMember.UniqueName & "}|"
                        DrilldownString &= ")|"
                        DrilldownString &= ", |"
                        ' Example: parent "[Geo].[France]" in hierarchy "[Geo]" gives the token
                        ' "NOT [Geo].CurrentMember IS [Geo].[France]|".
                        DrilldownString = DrilldownString & "NOT " & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & ParentMember.UniqueName & "|"
                        DrilldownString &= ")|"
                    Else
                        DrilldownString &= "DrilldownMember|(|"
                        DrilldownString &= MyMdx
                        DrilldownString &= ", |"
                        ' Without the filter, DrilldownMember keeps the parent and inserts its
                        ' children after it. Example: parent "[Geo].[France]" and MyMdx "X" give
                        ' "DrilldownMember|(|X, |{[Geo].[France]}|)|".
                        DrilldownString = DrilldownString & "{" & ParentMember.UniqueName & "}|"
                        DrilldownString &= ")|"
                    End If

                    ' Only a Tag whose type is exactly ParserFunction supplies child conditions.
                    If Not ParentMember.Tag Is Nothing AndAlso ParentMember.Tag.GetType() Is GetType(ParserFunction) Then
                        ChildrenFunction = CType(ParentMember.Tag, ParserFunction)
                        ' Only the first parameter is read. When the ParserFunction has no
                        ' parameters, FilterString stays empty and the EXCEPT built after this
                        ' block receives an empty second argument.
                        If ChildrenFunction.FunctionParameters.Count > 0 Then
                            ' The candidates for removal are the parent's direct children from
                            ' .CHILDREN, which are the same members that DrilldownMember adds.
                            FilterString &= "Filter|(|"
                            FilterString = FilterString & ParentMember.UniqueName & ".CHILDREN|"
                            FilterString &= ", |"

                            ' OperatorNot takes the prepared MembersExpression as the whole filter
                            ' condition. The line break after it sits inside the token, and the
                            ' operator and value steps below skip this operator.
                            If ChildrenFunction.FunctionParameters(0).Operator = CVFunctionOperator.OperatorNot Then
                                FilterString = FilterString & ChildrenFunction.FunctionParameters(0).MembersExpression & vbCrLf
                                FilterString &= "|"
                            ElseIf ChildrenFunction.FunctionParameters(0).Operator = CVFunctionOperator.OperatorOutside Then
                                OutsideCondition = String.Empty
                                OutsideCondition &= "(|"
                                OutsideCondition &= ChildrenFunction.FunctionParameters(0).Expression
                                OutsideCondition &= " >= "
                                OutsideCondition = OutsideCondition & ChildrenFunction.FunctionParameters(0).ValueExpression & "|"
                                OutsideCondition &= ")|"
                                OutsideCondition &= " AND |"
                                OutsideCondition &= "(|"
                                OutsideCondition &= ChildrenFunction.FunctionParameters(0).Expression
                                OutsideCondition &= " <= "
                                OutsideCondition = OutsideCondition & ChildrenFunction.FunctionParameters(0).ValueExpression2 & "|"
                                OutsideCondition &= ")|"
                                FilterString &= OutsideCondition
                                FilterString &= ")|"
                                ExceptString &= "(|"
                                ExceptString = ExceptString & DrilldownString & "|"
                                ExceptString &= ",|"
                                ExceptString = ExceptString & FilterString & "|"
                                ExceptString &= ")|"
                                Return ExceptString
                            ElseIf ChildrenFunction.FunctionParameters(0).Operator = CVFunctionOperator.OperatorBetween Then
                                BetweenCondition = String.Empty
                                BetweenCondition &= "(|"
                                BetweenCondition &= ChildrenFunction.FunctionParameters(0).Expression
                                BetweenCondition &= " <= "
                                BetweenCondition = BetweenCondition & ChildrenFunction.FunctionParameters(0).ValueExpression & "|"
                                BetweenCondition &= ")|"
                                BetweenCondition &= " OR |"
                                BetweenCondition &= "(|"
                                BetweenCondition &= ChildrenFunction.FunctionParameters(0).Expression
                                BetweenCondition &= " >= "
                                BetweenCondition = BetweenCondition & ChildrenFunction.FunctionParameters(0).ValueExpression2 & "|"
                                BetweenCondition &= ")|"
                                FilterString &= BetweenCondition
                                FilterString &= ")|"
                                ExceptString &= "(|"
                                ExceptString = ExceptString & DrilldownString & "|"
                                ExceptString &= ",|"
                                ExceptString = ExceptString & FilterString & "|"
                                ExceptString &= ")|"
                                Return ExceptString
                            Else
                                ' Every other operator starts a comparison with the parameter's
                                ' Expression on the left; the symbol and the value follow below.
                                FilterString &= ChildrenFunction.FunctionParameters(0).Expression
                            End If

                            ' The symbols are the opposite of the named operator, because this
                            ' condition describes the children to subtract. For example,
                            ' OperatorLess writes " > ", so children above the value are removed
                            ' by EXCEPT. OperatorNone writes the word " none ", and an operator
                            ' not listed here writes nothing.
                            Select Case ChildrenFunction.FunctionParameters(0).Operator
                                Case CVFunctionOperator.OperatorNone
                                    FilterString &= " none "
                                Case CVFunctionOperator.OperatorLess
                                    FilterString &= " > "
                                Case CVFunctionOperator.OperatorLessOrEqual
                                    FilterString &= " >= "
                                Case CVFunctionOperator.OperatorEqual
                                    FilterString &= " <> "
                                Case CVFunctionOperator.OperatorGreaterOrEqual
                                    FilterString &= " <= "
                                Case CVFunctionOperator.OperatorGreater
                                    FilterString &= " < "
                                Case CVFunctionOperator.OperatorDifferent
                                    FilterString &= " = "
                            End Select

                            ' OperatorNot already has its full condition, so only the other
                            ' operators get ValueExpression as the right-hand token.
                            If Not (ChildrenFunction.FunctionParameters(0).Operator = CVFunctionOperator.OperatorNot) Then
                                FilterString &= "|"
                                If ChildrenFunction.FunctionParameters(0).ValueExpression = "" Then
                                    FilterString = FilterString & ChildrenFunction.FunctionParameters(0).ValueExpression & "|"
                                Else
                                    FilterString = FilterString & ChildrenFunction.FunctionParameters(0).ValueExpression & "|"
                                End If
                            End If
                            ' This closes the Filter over the children. Example: Expression
                            ' "[Measures].[Sales]", OperatorLess, ValueExpression "100" and parent
                            ' "[Geo].[France]" give "Filter|(|[Geo].[France].CHILDREN|,
                            ' |[Measures].[Sales] > |100|)|".
                            FilterString &= ")|"
                        End If
                        ' EXCEPT takes the drilldown as its first set and the child filter as its
                        ' second. The result is returned without the shared closing token at the
                        ' end of the method.
                        ExceptString &= "(|"
                        ExceptString = ExceptString & DrilldownString & "|"
                        ExceptString &= ",|"
                        ExceptString = ExceptString & FilterString & "|"
                        ExceptString &= ")|"
                        Return ExceptString
                    Else
                        ' A parent member whose Tag is not exactly a ParserFunction, including
                        ' Nothing, gets the drilldown alone, with no EXCEPT.
                        Return DrilldownString
                    End If
                End If

            ' Top and Bottom drilldowns call DrilldownMemberTop or DrilldownMemberBottom on MyMdx
            ' for the parent member, with an optional count and an optional ranking expression.
            Case "DrilldownMemberTop", "DrilldownMemberTopWithFilter"
                Dim ParentMember As PivotMember
                Dim ChildrenFunction As ParserFunction
                Dim TopString, TopExpression As String
                Dim TopCount As Integer

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    TopString = String.Empty
                    TopCount = 0
                    TopExpression = String.Empty

                    ' The first parameter supplies both values. A Tag that is not exactly a
                    ' ParserFunction, or one with no parameters, leaves the count at 0 and the
                    ' expression empty.
                    If Not ParentMember.Tag Is Nothing AndAlso ParentMember.Tag.GetType() Is GetType(ParserFunction) Then
                        ChildrenFunction = CType(ParentMember.Tag, ParserFunction)
                        If ChildrenFunction.FunctionParameters.Count > 0 Then
                            ' CInt rounds ValueNumeric to a whole number and throws
                            ' OverflowException outside the Integer range. A count of zero or
                            ' below is treated as absent and left out of the call.
                            TopCount = CInt(ChildrenFunction.FunctionParameters(0).ValueNumeric)
                            TopExpression = ChildrenFunction.FunctionParameters(0).Expression
                        End If
                    End If

                    ' WithFilter wraps the call in a Filter that drops the parent member itself
                    ' and adds no VisualTotals, so the chosen children stand in the parent's
                    ' place.
                    If FunctionName.Contains("DrilldownMemberTopWithFilter") Then
                        TopString &= "Filter|"
                        TopString &= "(|"
                        TopString &= "DrilldownMemberTop|(|"
                        TopString &= MyMdx
                        TopString &= ", |"
                        TopString = TopString & "{" & ParentMember.UniqueName & "}|"
                        ' The count and the expression are optional arguments. Each is added only
                        ' when present, as a token with a leading comma and a trailing space.
                        If TopCount > 0 Then
                            TopString = TopString & "," & CStr(TopCount) & " |"
                        End If
                        If Not String.IsNullOrEmpty(TopExpression) Then
                            TopString = TopString & "," & TopExpression & " |"
                        End If
                        TopString &= ")|"
                        TopString &= ", |"
                        TopString = TopString & "NOT " & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & ParentMember.UniqueName & "|"
                        TopString &= ")|"
                    Else
                        ' Without the filter, the parent stays in the set and VisualTotals wraps
                        ' the result. Example: MyMdx "X", parent "[P]", count 5 and expression
                        ' "[M]" give "VisualTotals|(|DrilldownMemberTop|(|X, |{[P]}|,5 |,[M]
                        ' |)|)|".
                        TopString &= "VisualTotals|"
                        TopString &= "(|"
                        TopString &= "DrilldownMemberTop|(|"
                        TopString &= MyMdx
                        TopString &= ", |"
                        TopString = TopString & "{" & ParentMember.UniqueName & "}|"
                        If TopCount > 0 Then
                            TopString = TopString & "," & CStr(TopCount) & " |"
                        End If
                        If Not String.IsNullOrEmpty(TopExpression) Then
                            TopString = TopString & "," & TopExpression & " |"
                        End If
                        TopString &= ")|"
                        TopString &= ")|"
                    End If
                    ' Both forms return here with their own parentheses balanced, so the shared
                    ' closing token is not added.
                    Return TopString
                End If

            ' The Bottom variants mirror the Top ones token for token, with DrilldownMemberBottom
            ' in place of DrilldownMemberTop and the same rules for a missing count or expression.
            Case "DrilldownMemberBottom", "DrilldownMemberBottomWithFilter"
                Dim ParentMember As PivotMember
                Dim ChildrenFunction As ParserFunction
                Dim BottomString, BottomExpression As String
                Dim BottomCount As Integer

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    BottomString = String.Empty
                    BottomCount = 0
                    BottomExpression = String.Empty

                    If Not ParentMember.Tag Is Nothing AndAlso ParentMember.Tag.GetType() Is GetType(ParserFunction) Then
                        ChildrenFunction = CType(ParentMember.Tag, ParserFunction)
                        If ChildrenFunction.FunctionParameters.Count > 0 Then
                            BottomCount = CInt(ChildrenFunction.FunctionParameters(0).ValueNumeric)
                            BottomExpression = ChildrenFunction.FunctionParameters(0).Expression
                        End If
                    End If

                    If FunctionName.Contains("DrilldownMemberBottomWithFilter") Then
                        BottomString &= "Filter|"
                        BottomString &= "(|"
                        BottomString &= "DrilldownMemberBottom|(|"
                        BottomString &= MyMdx
                        BottomString &= ", |"
                        BottomString = BottomString & "{" & ParentMember.UniqueName & "}|"
                        If BottomCount > 0 Then
                            BottomString = BottomString & "," & CStr(BottomCount) & " |"
                        End If
                        If Not String.IsNullOrEmpty(BottomExpression) Then
                            BottomString = BottomString & "," & BottomExpression & " |"
                        End If
                        BottomString &= ")|"
                        BottomString &= ", |"
                        BottomString = BottomString & "NOT " & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & ParentMember.UniqueName & "|"
                        BottomString &= ")|"
                    Else
                        BottomString &= "VisualTotals|"
                        BottomString &= "(|"
                        BottomString &= "DrilldownMemberBottom|(|"
                        BottomString &= MyMdx
                        BottomString &= ", |"
                        BottomString = BottomString & "{" & ParentMember.UniqueName & "}|"
                        If BottomCount > 0 Then
                            BottomString = BottomString & "," & CStr(BottomCount) & " |"
                        End If
                        If Not String.IsNullOrEmpty(BottomExpression) Then
                            BottomString = BottomString & "," & BottomExpression & " |"
                        End If
                        BottomString &= ")|"
                        BottomString &= ")|"
                    End If
                    Return BottomString
                End If

            ' DrilldownMember builds the same drilldown that the EXCEPT variants start from,
            ' without any child condition.
            Case "DrilldownMember", "DrilldownMemberWithFilter"
                Dim ParentMember As PivotMember
                Dim MemberString As String

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    MemberString = String.Empty

                    'Verifier s'il y a un filtre d'inclus.
                    If FunctionName.Contains("DrilldownMemberWithFilter") Then
                        MemberString &= "Filter|"
                        MemberString &= "(|"
                        MemberString &= "DrilldownMember|(|"
                        MemberString &= MyMdx
                        MemberString &= ", |"
                        MemberString = MemberString & "{" & ParentMember.UniqueName & "}|"
                        MemberString &= ")|"
                        MemberString &= ", |"
                        MemberString = MemberString & "NOT " & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & ParentMember.UniqueName & "|"
                        MemberString &= ")|"
                    Else
                        MemberString &= "DrilldownMember|(|"
                        MemberString &= MyMdx
                        MemberString &= ", |"
                        MemberString = MemberString & "{" & ParentMember.UniqueName & "}|"
                        MemberString &= ")|"
                    End If
                    Return MemberString
                End If

            ' For a RaggedBalanced hierarchy, the level to descend to is looked up from the cube
            ' by the member's unique name. The hierarchy counts as ragged unless that lookup
            ' returns a level whose unique name contains the member's own level name.
            Case "DrilldownLevel", "DrilldownLevelWithFilter"
                Dim ParentMember As PivotMember
                Dim LevelString, LevelName As String
                Dim MemberLevel As Level
                Dim IsRagged As Boolean

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    LevelString = String.Empty
                    ' LevelName keeps the member's own level name for the comparison, because
                    ' MemberLevel may be replaced by the cube lookup below.
                    LevelName = ParentMember.Level.UniqueName
                    MemberLevel = ParentMember.Level
                    ' IsRagged starts True, so only the two explicit outcomes below clear it: a
                    ' non-ragged hierarchy structure, or a looked-up level matching the member's
                    ' level.
                    IsRagged = True

                    If MemberLevel.Hierarchy.HierarchyStructure = HierarchyStructureEnum.RaggedBalanced Then
                        MemberLevel = MemberLevel.Cube.GetRaggedLevelfromMemberUniqueName(ParentMember.UniqueName)
                        ' The match is a substring test, so a looked-up level whose unique name
                        ' merely contains LevelName also counts as the member's level.
                        If Not MemberLevel Is Nothing AndAlso MemberLevel.UniqueName.Contains(LevelName) Then
                            IsRagged = False
                        End If
                    Else
                        IsRagged = False
                    End If

                    ' The ragged form takes precedence over WithFilter. Generate replaces each
                    ' member of MyMdx by its descendants at the looked-up level, and no filter is
                    ' added.
                    If IsRagged Then
                        LevelString &= "Generate(|"
                        LevelString = LevelString & MyMdx & "|"
                        LevelString &= ",|"
                        LevelString = LevelString & "Descendants(" & MemberLevel.Hierarchy.UniqueName & ".CurrentMember," & MemberLevel.UniqueName & ")|"
                        LevelString &= ")|"
                    ElseIf FunctionName.Contains("DrilldownLevelWithFilter") Then
                        LevelString &= "Filter(|"
                        LevelString &= "DrilldownLevel|(|"
                        LevelString = LevelString & MyMdx & "|"
                        LevelString &= ", |"
                        LevelString = LevelString & ParentMember.Level.UniqueName & "|"
                        LevelString &= ")|"
                        LevelString &= ", |"
                        LevelString &= "NOT IsSibling(|"
                        LevelString &= "Ancestor(|"
                        LevelString = LevelString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember,|"
                        LevelString = LevelString & ParentMember.Level.UniqueName & "|"
                        LevelString &= "),|"
                        LevelString = LevelString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember|"
                        LevelString &= ")|"
                        LevelString &= ")|"
                    Else
                        ' Here MyMdx gets its own pipe. Example: level "[Geo].[Country]" and MyMdx
                        ' "X" give "DrilldownLevel|(|X|, |[Geo].[Country]|)|".
                        LevelString &= "DrilldownLevel|(|"
                        LevelString = LevelString & MyMdx & "|"
                        LevelString &= ", |"
                        LevelString = LevelString & ParentMember.Level.UniqueName & "|"
                        LevelString &= ")|"
                    End If
                    Return LevelString
                End If

            ' DrilldownSet first narrows MyMdx to the parent member alone and then drills that
            ' member. The WithFilter form also removes the parent, leaving only its children.
            Case "DrilldownSet", "DrilldownSetWithFilter"
                Dim ParentMember As PivotMember
                Dim SetString As String

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    SetString = String.Empty

                    If FunctionName.Contains("DrilldownSetWithFilter") Then
                        SetString &= "Filter|"
                        SetString &= "(|"
                        SetString &= "DrilldownMember|(|"
                        SetString &= "Filter|"
                        SetString &= "(|"
                        SetString &= MyMdx
                        SetString &= ", |"
                        ' IS compares member identity, so this inner Filter keeps only the parent
                        ' member from MyMdx and drops every other member.
                        SetString = SetString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & ParentMember.UniqueName & "|"
                        SetString &= ")|"
                        SetString &= ", |"
                        SetString = SetString & "{" & ParentMember.UniqueName & "}|"
                        SetString &= ")|"
                        SetString &= ", |"
                        SetString = SetString & "NOT " & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & ParentMember.UniqueName & "|"
                        SetString &= ")|"
                    Else
                        SetString &= "DrilldownMember|(|"
                        SetString &= "Filter|"
                        SetString &= "(|"
                        SetString &= MyMdx
                        SetString &= ", |"
                        SetString = SetString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & ParentMember.UniqueName & "|"
                        SetString &= ")|"
                        SetString &= ", |"
                        SetString = SetString & "{" & ParentMember.UniqueName & "}|"
                        SetString &= ")|"
                    End If
                    Return SetString
                End If

            ' DescendantMember needs a Level in the parent member's Tag as the depth to descend
            ' to. With no Tag, or a Tag of any other type, MyMdx is returned untouched, without
            ' the function prefix or the closing token.
            Case "DescendantMember", "DescendantMemberWithFilter"
                Dim ParentMember As PivotMember
                Dim DescendantString As String
                Dim DescendantLevel As Level

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    DescendantString = String.Empty

                    If ParentMember.Tag Is Nothing Then
                        Return MyMdx
                    End If
                    ' This test runs only after the Nothing test above, so GetType is never called
                    ' on Nothing.
                    If Not (ParentMember.Tag.GetType() Is GetType(Level)) Then
                        Return MyMdx
                    End If

                    DescendantLevel = CType(ParentMember.Tag, Level)
                    ' Hierarchize puts the combined set back into hierarchy order, because the
                    ' descendants are placed after the filtered MyMdx in the set literal.
                    DescendantString &= "Hierarchize|"
                    DescendantString &= "(|"
                    DescendantString &= "{|"

                    'Verifier s'il y a un filtre d'inclus.
                    If FunctionName.Contains("DescendantMemberWithFilter") Then
                        ' Both forms first remove the parent member from MyMdx. With the filter,
                        ' Descendants uses SELF and adds back only the members at the target
                        ' level. Without it, SELF_AND_BEFORE also returns the parent and every
                        ' level in between, so the parent reappears.
                        DescendantString &= "Filter|"
                        DescendantString &= "(|"
                        DescendantString &= MyMdx
                        DescendantString &= ",|"
                        DescendantString = DescendantString & "NOT " & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS  " & ParentMember.UniqueName & "|"
                        DescendantString &= ")|"
                        DescendantString &= ",|"
                        DescendantString = DescendantString & "Descendants (" & ParentMember.UniqueName & "," & DescendantLevel.UniqueName & ",SELF )|"
                        DescendantString &= "}|"
                        DescendantString &= ")|"
                    Else
                        DescendantString &= "Filter|"
                        DescendantString &= "(|"
                        DescendantString &= MyMdx
                        DescendantString &= ",|"
                        DescendantString = DescendantString & "NOT " & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS  " & ParentMember.UniqueName & "|"
                        DescendantString &= ")|"
                        DescendantString &= ",|"
                        DescendantString = DescendantString & "Descendants (" & ParentMember.UniqueName & "," & DescendantLevel.UniqueName & ",SELF_AND_BEFORE )|"
                        DescendantString &= "}|"
                        DescendantString &= ")|"
                    End If
                    Return DescendantString
                End If

            ' DescendantSet applies Descendants to MyMdx narrowed to the parent member, so members
            ' of MyMdx other than the parent are not kept. A missing Level returns MyMdx unchanged
            ' here too.
            Case "DescendantSet", "DescendantSetWithFilter"
                Dim ParentMember As PivotMember
                Dim DescendantString As String
                Dim DescendantLevel As Level

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    DescendantString = String.Empty

                    If ParentMember.Tag Is Nothing OrElse Not (ParentMember.Tag.GetType() Is GetType(Level)) Then
                        Return MyMdx
                    End If

                    DescendantLevel = CType(ParentMember.Tag, Level)
                    DescendantString &= "{|"

                    ' WithFilter uses SELF, which gives only the members at the target level. The
                    ' plain form uses SELF_AND_BEFORE, which also keeps the parent and the levels
                    ' between. The result is a braced set with no Hierarchize.
                    If FunctionName.Contains("DescendantSetWithFilter") Then
                        DescendantString &= "Descendants (|"
                        DescendantString &= "Filter|"
                        DescendantString &= "(|"
                        DescendantString &= MyMdx
                        DescendantString &= ",|"
                        DescendantString = DescendantString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS  " & ParentMember.UniqueName & "|"
                        DescendantString &= ")|"
                        DescendantString = DescendantString & "," & DescendantLevel.UniqueName & ",SELF )|"
                        DescendantString &= "}|"
                    Else
                        DescendantString &= "Descendants (|"
                        DescendantString &= "Filter|"
                        DescendantString &= "(|"
                        DescendantString &= MyMdx
                        DescendantString &= ",|"
                        DescendantString = DescendantString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS  " & ParentMember.UniqueName & "|"
                        DescendantString &= ")|"
                        DescendantString = DescendantString & "," & DescendantLevel.UniqueName & ",SELF_AND_BEFORE )|"
                        DescendantString &= "}|"
                    End If
                    Return DescendantString
                End If

            ' DescendantLevel does not check FunctionName, so its WithFilter name yields the same
            ' text. Generate replaces each member of MyMdx by its descendants at the Level held in
            ' the parent member's Tag.
            Case "DescendantLevel", "DescendantLevelWithFilter"
                Dim ParentMember As PivotMember
                Dim DescendantString As String
                Dim DescendantLevel As Level

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    DescendantString = String.Empty

                    If ParentMember.Tag Is Nothing OrElse Not (ParentMember.Tag.GetType() Is GetType(Level)) Then
                        Return MyMdx
                    End If

                    DescendantLevel = CType(ParentMember.Tag, Level)
                    DescendantString &= "Generate|"
                    DescendantString &= "(|"
                    DescendantString &= "{|"
                    DescendantString &= MyMdx
                    DescendantString &= "}|"
                    DescendantString &= ",|"
                    ' Example: MyMdx "X", hierarchy "[Geo]" and level "[Geo].[City]" give
                    ' "Generate|(|{|X}|,|Descendants ([Geo].CurrentMember,[Geo].[City],SELF )|)|".
                    DescendantString = DescendantString & "Descendants (" & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember," & DescendantLevel.UniqueName & ",SELF )|"
                    DescendantString &= ")|"
                    Return DescendantString
                End If

            ' The Ext forms match DescendantLevel, except that Descendants uses SELF_AND_BEFORE,
            ' so each member of MyMdx comes back together with every level down to the target.
            ' Here too the WithFilter name changes nothing.
            Case "DescendantLevelExt", "DescendantLevelWithFilterExt"
                Dim ParentMember As PivotMember
                Dim DescendantString As String
                Dim DescendantLevel As Level

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    DescendantString = String.Empty

                    If ParentMember.Tag Is Nothing OrElse Not (ParentMember.Tag.GetType() Is GetType(Level)) Then
                        Return MyMdx
                    End If

                    DescendantLevel = CType(ParentMember.Tag, Level)
                    DescendantString &= "Generate|"
                    DescendantString &= "(|"
                    DescendantString &= "{|"
                    DescendantString &= MyMdx
                    DescendantString &= "}|"
                    DescendantString &= ",|"
                    DescendantString = DescendantString & "Descendants (" & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember," & DescendantLevel.UniqueName & ",SELF_AND_BEFORE )|"
                    DescendantString &= ")|"
                    Return DescendantString
                End If

            ' DrillUpMember keeps MyMdx minus the members collapsed by the filter, appends the
            ' member to show in their place, and restores hierarchy order with Hierarchize.
            Case "DrillUpMember"
                Dim ParentMember As PivotMember
                Dim TargetLevel As PivotLevel
                Dim UpString, ParentString, MemberName As String
                Dim LevelCount, LevelIndex As Integer

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    UpString = String.Empty
                    UpString &= "Hierarchize|"
                    UpString &= "(|"
                    UpString &= "{|"
                    UpString &= "Filter|"
                    UpString &= "(|"
                    UpString &= MyMdx
                    UpString &= ",|"

                    ' With no Tag, the drill-up covers one level. The member's siblings, itself
                    ' included, and its parent are removed, and the parent is appended on its own,
                    ' so the parent shows once, collapsed.
                    If ParentMember.Tag Is Nothing Then
                        UpString &= "NOT (|"
                        UpString = UpString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember.Parent IS " & ParentMember.UniqueName & ".Parent|"
                        UpString &= " OR |"
                        UpString = UpString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & ParentMember.UniqueName & ".Parent|"
                        UpString &= ")|"
                        UpString &= ")|"
                        UpString &= ",|"
                        UpString = UpString & ParentMember.UniqueName & ".Parent|"
                    ElseIf ParentMember.Tag.GetType() Is GetType(PivotLevel) Then
                        TargetLevel = CType(ParentMember.Tag, PivotLevel)
                        LevelCount = TargetLevel.Level.Depth - ParentMember.Level.Depth
                        UpString &= "NOT (|"
                        ParentString = ".Parent"
                        MemberName = ParentMember.UniqueName
                        ' Each pass adds one more .Parent, so pass i tests whether the member lies
                        ' i+1 levels above CurrentMember, and the last pass also tests the member
                        ' itself. With LevelCount 2, member M and hierarchy H, the condition reads
                        ' H.CurrentMember.Parent IS M OR H.CurrentMember.Parent.Parent IS M OR
                        ' H.CurrentMember IS M.
                        For LevelIndex = 0 To LevelCount - 1
                            If LevelIndex > 0 Then
                                UpString &= " OR |"
                            End If
                            UpString = UpString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember" & ParentString & " IS " & MemberName & "|"
                            If LevelIndex = LevelCount - 1 Then
                                UpString &= " OR |"
                                UpString = UpString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MemberName & "|"
                                Exit For
                            End If
                            ParentString &= ".Parent"
                        Next
                        ' If LevelCount is zero or negative, the loop never runs and the NOT group
                        ' is closed empty.
                        UpString &= ")|"
                        UpString &= ")|"
                        UpString &= ",|"
                        ' The member itself is appended after the filtered set, so it takes the
                        ' place of the descendants just removed.
                        UpString = UpString & MemberName & "|"
                    End If

                    UpString &= "}|"
                    UpString &= ")|"
                    ' The braces and Hierarchize are closed here, and the method returns before
                    ' the shared closing token.
                    Return UpString
                End If

            ' This variant removes the member's siblings, the member included, but appends no
            ' parent, so every member sharing the member's parent simply leaves MyMdx.
            Case "DrillUpMemberExcludeParent"
                Dim ParentMember As PivotMember
                Dim UpString As String

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    UpString = String.Empty
                    UpString &= "Hierarchize|"
                    UpString &= "(|"
                    UpString &= "{|"
                    UpString &= "Filter|"
                    UpString &= "(|"
                    UpString &= MyMdx
                    UpString &= ",|"
                    UpString = UpString & "NOT " & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember.Parent IS " & ParentMember.UniqueName & ".Parent|"
                    UpString &= ")|"
                    UpString &= "}|"
                    UpString &= ")|"
                    Return UpString
                End If

            ' IsolateMember uses the same level loop as DrillUpMember without NOT. The Filter
            ' therefore keeps only the member and its descendants down to the PivotLevel depth,
            ' and nothing is appended after the filtered set.
            Case "IsolateMember"
                Dim ParentMember As PivotMember
                Dim TargetLevel As PivotLevel
                Dim IsolateString, ParentString, MemberName As String
                Dim LevelCount, LevelIndex As Integer

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    ParentMember = CType(Tag, PivotMember)
                    IsolateString = String.Empty
                    IsolateString &= "Hierarchize|"
                    IsolateString &= "(|"
                    IsolateString &= "{|"
                    IsolateString &= "Filter|"
                    IsolateString &= "(|"
                    IsolateString &= MyMdx
                    IsolateString &= ",|"

                    ' Only a Tag that is exactly a PivotLevel supplies the condition, and
                    ' LevelCount is computed the same way as for DrillUpMember.
                    If Not ParentMember.Tag Is Nothing AndAlso ParentMember.Tag.GetType() Is GetType(PivotLevel) Then
                        TargetLevel = CType(ParentMember.Tag, PivotLevel)
                        LevelCount = TargetLevel.Level.Depth - ParentMember.Level.Depth
                        IsolateString &= "(|"
                        ParentString = ".Parent"
                        MemberName = ParentMember.UniqueName
                        For LevelIndex = 0 To LevelCount - 1
                            If LevelIndex > 0 Then
                                IsolateString &= " OR |"
                            End If
                            IsolateString = IsolateString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember" & ParentString & " IS " & MemberName & "|"
                            If LevelIndex = LevelCount - 1 Then
                                IsolateString &= " OR |"
                                IsolateString = IsolateString & ParentMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MemberName & "|"
                                Exit For
                            End If
                            ParentString &= ".Parent"
                        Next
                        IsolateString &= ")|"
                        IsolateString &= ")|"
                    End If

                    IsolateString &= "}|"
                    IsolateString &= ")|"
                    Return IsolateString
                End If

            ' AddCalculatedMember appends the calculated member's unique name to MyMdx inside a
            ' set literal. Without a CalculatedMember Tag, MyMdx is returned untouched and is not
            ' wrapped in the function name.
            Case "AddCalculatedMember"
                Dim CalculatedString As String

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(CalculatedMember) Then
                    CalculatedString = String.Empty
                    CalculatedString &= "{|"
                    CalculatedString = CalculatedString & MyMdx & "|"
                    CalculatedString &= ",|"
                    ' No pipe follows the name, so it shares its token with the closing brace.
                    CalculatedString &= CType(Tag, CalculatedMember).UniqueName
                    CalculatedString &= "}|"
                    Return CalculatedString
                Else
                    Return MyMdx
                End If

            ' RemoveMember keeps MyMdx except the one member held in Tag, using an IS test on that
            ' member's hierarchy CurrentMember.
            Case "RemoveMember"
                Dim RemovedMember As PivotMember
                Dim RemoveBuilder As StringBuilder

                If Not Tag Is Nothing AndAlso Tag.GetType() Is GetType(PivotMember) Then
                    RemovedMember = CType(Tag, PivotMember)
                    RemoveBuilder = New StringBuilder(String.Empty)
                    RemoveBuilder.Append("Filter|")
                    RemoveBuilder.Append("(|")
                    RemoveBuilder.Append(MyMdx)
                    RemoveBuilder.Append(", |")
                    RemoveBuilder.Append("NOT " & RemovedMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & RemovedMember.UniqueName & "|")
                    RemoveBuilder.Append(")|")
                    Return RemoveBuilder.ToString()
                End If

            ' The ranking functions take ValueExpression as the count, percent or sum, and
            ' Expression as the measure, both from the first parameter only. With no parameters,
            ' the call is closed with MyMdx as its only argument.
            Case "TopCount", "TopPercent", "TopSum", "BottomCount", "BottomPercent", "BottomSum"
                If Not FunctionParameters Is Nothing AndAlso FunctionParameters.Count > 0 Then
                    ReturnString &= ",|"
                    If FunctionParameters(0).ValueExpression = "" Then
                        ReturnString &= FunctionParameters(0).ValueExpression
                    Else
                        ReturnString &= FunctionParameters(0).ValueExpression
                    End If
                    ReturnString &= ", |"
                    ReturnString = ReturnString & FunctionParameters(0).Expression & "|"
                End If

            ' NonEmpty gets Expression as its second set. Without parameters, it is closed around
            ' MyMdx alone.
            Case "NonEmpty"
                If Not FunctionParameters Is Nothing AndAlso FunctionParameters.Count > 0 Then
                    ReturnString &= ", |"
                    ReturnString = ReturnString & FunctionParameters(0).Expression & "|"
                End If

            ' Head and Tail take only ValueExpression as the count, and Expression is not used.
            ' Example: MyMdx "X" and ValueExpression "5" give "Head|(|X,|5|)|".
            Case "Head", "Tail"
                If Not FunctionParameters Is Nothing AndAlso FunctionParameters.Count > 0 Then
                    ReturnString &= ",|"
                    If FunctionParameters(0).ValueExpression = "" Then
                        ReturnString &= FunctionParameters(0).ValueExpression
                    Else
                        ReturnString &= FunctionParameters(0).ValueExpression
                    End If
                    ReturnString &= "|"
                End If

            ' Order sorts by the first parameter's Expression. The direction comes from the first
            ' parameter when there is one and from the second when there are two, and it defaults
            ' to BASC when that ValueExpression is empty. With three or more parameters, no
            ' direction is written. Example: one parameter with Expression "[M]" and no
            ' ValueExpression gives "Order|(|X, |[M]|, BASC|)|".
            Case "Order"
                If Not FunctionParameters Is Nothing AndAlso FunctionParameters.Count > 0 Then
                    ReturnString &= ", |"
                    ReturnString = ReturnString & FunctionParameters(0).Expression & "|"
                    Select Case FunctionParameters.Count - 1
                        Case 0
                            ReturnString = ReturnString & ", " & If(String.IsNullOrEmpty(FunctionParameters(0).ValueExpression), "BASC", FunctionParameters(0).ValueExpression) & "|"
                        Case 1
                            ReturnString = ReturnString & ", " & If(String.IsNullOrEmpty(FunctionParameters(1).ValueExpression), "BASC", FunctionParameters(1).ValueExpression) & "|"
                    End Select
                End If

            ' Filter and Remove both reach here, and Remove already carries the Filter prefix.
            ' Only the first parameter's condition is used, and unlike in the EXCEPT case above,
            ' the operators map to their own symbols.
            Case "Filter", "Remove"
                Dim BetweenCondition, OutsideCondition As String

                If Not FunctionParameters Is Nothing AndAlso FunctionParameters.Count > 0 Then
                    ReturnString &= ", |"

                    If FunctionParameters(0).Operator = CVFunctionOperator.OperatorNot Then
                        ' For OperatorNot, MembersExpression is the whole condition. The operator
                        ' step below has no entry for it, and the value step skips it.
                        ReturnString = ReturnString & FunctionParameters(0).MembersExpression & vbCrLf
                        ReturnString &= "|"
                    ElseIf FunctionParameters(0).Operator = CVFunctionOperator.OperatorBetween Then
                        BetweenCondition = String.Empty
                        BetweenCondition &= "(|"
                        BetweenCondition &= FunctionParameters(0).Expression
                        BetweenCondition &= " >= "
                        BetweenCondition = BetweenCondition & FunctionParameters(0).ValueExpression & "|"
                        BetweenCondition &= ")|"
                        BetweenCondition &= " AND |"
                        BetweenCondition &= "(|"
                        BetweenCondition &= FunctionParameters(0).Expression
                        BetweenCondition &= " <= "
                        BetweenCondition = BetweenCondition & FunctionParameters(0).ValueExpression2 & "|"
                        BetweenCondition &= ")|"
                        ReturnString &= BetweenCondition
                        Exit Select
                    ElseIf FunctionParameters(0).Operator = CVFunctionOperator.OperatorOutside Then
                        OutsideCondition = String.Empty
                        OutsideCondition &= "(|"
                        OutsideCondition &= FunctionParameters(0).Expression
                        OutsideCondition &= " <= "
                        OutsideCondition = OutsideCondition & FunctionParameters(0).ValueExpression & "|"
                        OutsideCondition &= ")|"
                        OutsideCondition &= " OR |"
                        OutsideCondition &= "(|"
                        OutsideCondition &= FunctionParameters(0).Expression
                        OutsideCondition &= " >= "
                        OutsideCondition = OutsideCondition & FunctionParameters(0).ValueExpression2 & "|"
                        OutsideCondition &= ")|"
                        ReturnString &= OutsideCondition
                        Exit Select
                    Else
                        ReturnString &= FunctionParameters(0).Expression
                    End If

                    ' The remaining operators map straight to their MDX symbols. OperatorNone
                    ' writes the word " none ", and an operator not listed writes no symbol.
                    Select Case FunctionParameters(0).Operator
                        Case CVFunctionOperator.OperatorNone
                            ReturnString &= " none "
                        Case CVFunctionOperator.OperatorLess
                            ReturnString &= " < "
                        Case CVFunctionOperator.OperatorLessOrEqual
                            ReturnString &= " <= "
                        Case CVFunctionOperator.OperatorEqual
                            ReturnString &= " = "
                        Case CVFunctionOperator.OperatorGreaterOrEqual
                            ReturnString &= " >= "
                        Case CVFunctionOperator.OperatorGreater
                            ReturnString &= " > "
                        Case CVFunctionOperator.OperatorDifferent
                            ReturnString &= " <> "
                    End Select

                    ' Every operator except OperatorNot gets ValueExpression as its own right-hand
                    ' token.
                    If Not (FunctionParameters(0).Operator = CVFunctionOperator.OperatorNot) Then
                        ReturnString &= "|"
                        If FunctionParameters(0).ValueExpression = "" Then
                            ReturnString = ReturnString & FunctionParameters(0).ValueExpression & "|"
                        Else
                            ReturnString = ReturnString & FunctionParameters(0).ValueExpression & "|"
                        End If
                    End If
                End If

        End Select

        ' This closes the parenthesis opened by the prefix. It is reached by the set functions, by
        ' any FunctionName not listed in the Select Case, and by member operations whose Tag check
        ' failed.
        ReturnString &= ")|"
        Return ReturnString

    End Function
#End Region

End Class
End Namespace
