' Left out of the build: LevelSearch's member-search MDX written against another search API (names that exist nowhere); nothing calls it; see README.
Imports Cydalio.Common


Namespace Connectors.Olap
    Partial Public Class LevelSearch

#Region "Generate MDX for the Level search"

        ''' <summary>
        ''' Builds an MDX set expression that selects members of a recurring dimension set according
        ''' to a list of search conditions. SearchConditionMdx wraps the searched set in TopCount,
        ''' Head or Tail, sometimes inside a Filter whose body is one bracketed comparison per
        ''' condition, joined by AND, OR and NOT operators and extended by member-property tests. It
        ''' then appends the count and, when asked, a DIMENSION PROPERTIES clause listing level
        ''' properties. The first condition's type chooses the shape: First or Last gives Head or
        ''' Tail and reads only that condition, and any other type gives TopCount over all
        ''' conditions. Each search value written as a quoted literal goes through EscapeMdxString
        ''' first.
        ''' </summary>
        Private Shared Function EscapeMdxString(ByVal Value As Object) As String
            ' Doubles each double quote so the text can sit between double quotes in MDX, where a
            ' doubled quote reads back as one; for example 12" Pipe becomes 12"" Pipe.
            ' Convert.ToString turns Nothing into an empty string, so a missing value yields an
            ' empty literal.
            Return Convert.ToString(Value).Replace("""", """""")
        End Function

        ''' <summary>
        ''' Returns the MDX text for a search over the start hierarchy, or an empty string when
        ''' MySearchConditions is Nothing. MySearchConditions must be a List(Of SearchCondition). A
        ''' non-empty MyInnerMdx replaces the default set as the set being searched, and
        ''' MyIncludeDimProp asks for a trailing DIMENSION PROPERTIES clause. Any exception inside
        ''' the Try is swallowed, and the text built up to that point is returned, so a failure
        ''' gives a partial statement rather than an error.
        ''' </summary>
        Private Shared Function SearchConditionMdx(ByVal MyStartHierarchy As Object, ByVal MySearchConditions As Object, ByVal MyInnerMdx As Object, ByVal MyIncludeDimProp As Boolean) As String
            '**** Build search criteria
            Dim FoundCustomConditions As Boolean
            ' Stays True only when every condition is Unlimited; in that case no Filter is written
            ' and the set is simply capped by the count.
            Dim IncludeAll As Boolean
            Dim MyTopCount As Integer
            Dim MyMostDetailedLevelFormat As String
            Dim MdxStatement As String

            ' Starting empty means that both the early return for Nothing conditions and a failure
            ' before any text is appended give an empty string.
            MdxStatement = String.Empty

            Try

                If IsNothing(MySearchConditions) Then
                    Return MdxStatement
                End If

                '**** How many conditions do we HAVE?
                MyTopCount = 0
                For Each MySearchCondition As SearchCondition In CType(MySearchConditions, List(Of SearchCondition))
                    ' The cap is the largest positive MaxCount over all conditions, and zero and
                    ' negative values are ignored; for MaxCounts 0, 5 and 3 the cap is 5.
                    If MySearchCondition.MaxCount > 0 AndAlso MySearchCondition.MaxCount > MyTopCount Then
                        MyTopCount = MySearchCondition.MaxCount
                    End If
                Next
                '** If nothing is specificed just cap the top count at a ridiculously high number
                If MyTopCount = 0 Then
                    ' With no positive MaxCount the cap becomes 2147483646, large enough to keep
                    ' every member while still giving TopCount, Head or Tail a number.
                    MyTopCount = Int32.MaxValue - 1
                End If

                '**** Need different code for matchstring searching
                Dim MatchStringSearch As Boolean
                IncludeAll = True
                ' Only the first condition decides the mode. An empty list throws at Item(0), the
                ' Catch swallows the exception, and the empty string is returned.
                Select Case CType(CType(MySearchConditions, List(Of SearchCondition)).Item(0).ConditionType, SearchConditionTypeEnum)
                    Case SearchConditionTypeEnum.First, SearchConditionTypeEnum.Last
                        MatchStringSearch = True
                    Case Else
                        MatchStringSearch = False
                End Select

                '**** Check for 'Unlimited' option
                '** An include for all is an OR for ALL conditions
                For Each MySearchCondition As SearchCondition In CType(MySearchConditions, List(Of SearchCondition))
                    ' In match-string mode the first condition is First or Last, never Unlimited,
                    ' so this loop always clears IncludeAll in that mode.
                    If MySearchCondition.ConditionType <> SearchConditionTypeEnum.Unlimited Then
                        IncludeAll = False
                        Exit For
                    End If
                Next

                '**** Get the MDX for the most detailed level
                MyMostDetailedLevelFormat = CStr(GetLevelFormat(MyStartHierarchy))

                '** Else start to fudge the code based on conditions
                '** We will always sort the results so we just have to change the way we go about
                '** taking the results (2...4 for example might be the 2 highest programs (all)
                '** or the 2 highest programs (that are older/hibrid etc...)
                '** If a first or last condition is inlude then we do the 'old' soppy and use Head or Tail
                If MatchStringSearch Then
                    ' Last takes members from the end of the set with Tail, and First takes them
                    ' from the start with Head. The bracket opened here is closed by the one
                    ' written after the count.
                    If CType(CType(MySearchConditions, List(Of SearchCondition)).Item(0).ConditionType, SearchConditionTypeEnum) = SearchConditionTypeEnum.Last Then
                        MdxStatement = MdxStatement & "Tail" & vbCrLf
                        MdxStatement = MdxStatement & "(" & vbCrLf
                    Else
                        MdxStatement = MdxStatement & "Head" & vbCrLf
                        MdxStatement = MdxStatement & "(" & vbCrLf
                    End If
                Else
                    ' Outside match-string mode the result always has the form TopCount(set or
                    ' Filter, count).
                    MdxStatement = MdxStatement & "TopCount" & vbCrLf
                    MdxStatement = MdxStatement & "(" & vbCrLf
                End If

                '**** Check whether to filter
                Dim FilterItems As Boolean
                ' Outside match-string mode a Filter is wanted unless all conditions are
                ' Unlimited. In match-string mode a Filter is added only when the first condition
                ' carries at least one member-property condition, because that is the only test
                ' this mode writes.
                FilterItems = True
                If MatchStringSearch Then
                    FilterItems = False
                    If CType(MySearchConditions, List(Of SearchCondition)).Item(0).MemberPropertyConditions IsNot Nothing Then
                        If CType(MySearchConditions, List(Of SearchCondition)).Item(0).MemberPropertyConditions.Count > 0 Then
                            FilterItems = True
                        End If
                    End If
                End If

                ' The same two flags control closing this bracket and adding the count separator
                ' further down; if one check changes without the others, the brackets stop
                ' balancing.
                If FilterItems AndAlso (Not IncludeAll) Then
                    MdxStatement = MdxStatement & "Filter" & vbCrLf
                    MdxStatement = MdxStatement & "(" & vbCrLf
                End If

                '**** If everyone was picked then no filter on dimensional values is required with order by
                '**** In this situation you would just order the top level by the measure in question
                '**** Now we will do the filter_
                If Str.IsEmpty(MyInnerMdx) Then
                    ' Without inner MDX the search runs over ALLMEMBERS of the recurring dimension
                    ' set, which in MDX also includes calculated members.
                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".ALLMEMBERS"
                Else
                    MdxStatement = MdxStatement & MyInnerMdx
                End If

                ' When a Filter is open, this comma separates the set from the filter expression;
                ' when none is open, it separates the set from the count appended at the end.
                MdxStatement = MdxStatement & "," & vbCrLf

                '**** Iterate the conditions in turn
                For Each MySearchCondition As SearchCondition In CType(MySearchConditions, List(Of SearchCondition))

                    ' Unlimited conditions write no operator, no comparison and no brackets; only
                    ' their member-property conditions, if any, can still add text below.
                    If MySearchCondition.ConditionType <> SearchConditionTypeEnum.Unlimited Then
                        Select Case CType(MySearchCondition.OperatorType, SearchOperatorTypeEnum)
                            ' First writes nothing because it starts the chain; the other
                            ' operators join this condition to the text of the one before it.
                            Case SearchOperatorTypeEnum.First
                            Case SearchOperatorTypeEnum.And
                                MdxStatement = MdxStatement & "AND" & vbCrLf
                            Case SearchOperatorTypeEnum.Or
                                MdxStatement = MdxStatement & "OR" & vbCrLf
                            Case SearchOperatorTypeEnum.andnot
                                ' The NOT forms negate the test that follows, so AND NOT keeps
                                ' members that pass the earlier tests but fail this one.
                                MdxStatement = MdxStatement & "AND NOT" & vbCrLf
                            Case SearchOperatorTypeEnum.ornot
                                MdxStatement = MdxStatement & "OR NOT" & vbCrLf
                        End Select

                        '**** Do specific custom conditions
                        If MatchStringSearch Then

                            '** Are there member property conditions to evaluate
                            '** If so then gather string pieces for each of them

                            If MySearchCondition.ConditionType <> SearchConditionTypeEnum.Unlimited _
                                AndAlso MySearchCondition.MemberPropertyConditions IsNot Nothing Then

                                ' Gathers the member-property tests of the first condition so that
                                ' they can be wrapped in a single pair of brackets.
                                Dim MySearchStringFilterStatement As String
                                MySearchStringFilterStatement = String.Empty

                                '**** Iterate Member Property Search Conditions and add each discrete set of conditions
                                For Each MyMemberPropertySearchCondition As MemberPropertySearchCondition In MySearchCondition.MemberPropertyConditions
                                    '** Build search criteria
                                    Select Case CType(MyMemberPropertySearchCondition.OperatorType, SearchOperatorTypeEnum)
                                        ' First opens the chain with no operator here, unlike the
                                        ' loop further down, where First writes AND.
                                        Case SearchOperatorTypeEnum.First
                                        Case SearchOperatorTypeEnum.And
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "AND" & vbCrLf
                                        Case SearchOperatorTypeEnum.Or
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "OR" & vbCrLf
                                        Case SearchOperatorTypeEnum.andnot
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "AND NOT" & vbCrLf
                                        Case SearchOperatorTypeEnum.ornot
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "OR NOT" & vbCrLf
                                    End Select

                                    '** The current member of the recurring dimension is filtered on its properties
                                    '** eg. "[All 0000 to 0023].Currentmember.Properties("Time Hierarchy")="Break Fast"

                                    Select Case CType(MyMemberPropertySearchCondition.ConditionType, MemberPropertySearchOperators)
                                        Case MemberPropertySearchOperators.Equal
                                            ' Each test reads a named property of the current
                                            ' member of the recurring set. The property name from
                                            ' GetLevelKey is quoted without escaping, while the
                                            ' compared value goes through EscapeMdxString.
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "=" & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                        Case MemberPropertySearchOperators.Before
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "Left" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "(" & vbCrLf
                                            ' This is a prefix test: Left takes as many characters
                                            ' of the property as the search value has and compares
                                            ' them with the value. For a value of Break,
                                            ' Left(property, 5) must equal "Break". Len counts the
                                            ' unescaped value, which matches the literal once MDX
                                            ' reads doubled quotes back as one.
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "," & Len(GetLevelValue(MyMemberPropertySearchCondition)).ToString & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & ")" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "=" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                        Case MemberPropertySearchOperators.After
                                            ' This is a suffix test built the same way with Right;
                                            ' for a value of fast, the last 4 characters of the
                                            ' property must equal "fast".
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "Right" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "(" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "," & Len(GetLevelValue(MyMemberPropertySearchCondition)).ToString & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & ")" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "=" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                        Case MemberPropertySearchOperators.Contains
                                            ' InStr returns the 1-based position of the value
                                            ' inside the property, or 0 when the value is absent,
                                            ' so the test > 0 keeps properties that contain it.
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "InStr" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "(" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "," & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & ")" & vbCrLf
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & "> 0" & vbCrLf
                                        Case MemberPropertySearchOperators.Less
                                            ' Less, LessEqual and Greater compare the property
                                            ' against a quoted string literal.
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "<" & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                        Case MemberPropertySearchOperators.LessEqual
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "<=" & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                        Case MemberPropertySearchOperators.Greater
                                            MySearchStringFilterStatement = MySearchStringFilterStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & ">" & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                    End Select

                                Next

                                ' Only non-empty test text is wrapped, so a First or Last
                                ' condition whose member-property list is empty adds no brackets.
                                If Not Str.IsEmpty(MySearchStringFilterStatement) Then
                                    MdxStatement = MdxStatement & "(" & MySearchStringFilterStatement & ")"
                                End If

                            End If

                        Else

                            ' Opens the bracket around this condition's comparison and its
                            ' member-property tests; the bracket is closed after those tests, at
                            ' the end of the loop body.
                            MdxStatement = MdxStatement & vbCrLf & "(" & vbCrLf
                            Select Case CType(MySearchCondition.ConditionType, SearchConditionTypeEnum)
                                Case SearchConditionTypeEnum.Equal
                                    ' Unlike the member-property tests, the level key is appended
                                    ' directly after .CurrentMember. without quotes, so the key
                                    ' has to be text that is valid MDX in that position.
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember." & GetLevelKey(MySearchCondition) & "=" & """" & EscapeMdxString(GetLevelValue(MySearchCondition)) & """"
                                Case SearchConditionTypeEnum.Before
                                    ' This is a prefix match sized by the search value; a value of
                                    ' Ab gives Left(..., 2) = "Ab".
                                    MdxStatement = MdxStatement & "Left" & vbCrLf
                                    MdxStatement = MdxStatement & "(" & vbCrLf
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember." & GetLevelKey(MySearchCondition) & ", " & vbCrLf
                                    MdxStatement = MdxStatement & Len(GetLevelValue(MySearchCondition)).ToString & vbCrLf
                                    MdxStatement = MdxStatement & ")" & vbCrLf
                                    MdxStatement = MdxStatement & "=" & vbCrLf
                                    MdxStatement = MdxStatement & """" & EscapeMdxString(GetLevelValue(MySearchCondition)) & """" & vbCrLf
                                Case SearchConditionTypeEnum.After
                                    ' This is the suffix counterpart of Before, using Right with
                                    ' the same length rule.
                                    MdxStatement = MdxStatement & "Right" & vbCrLf
                                    MdxStatement = MdxStatement & "(" & vbCrLf
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember." & GetLevelKey(MySearchCondition) & ", " & vbCrLf
                                    MdxStatement = MdxStatement & Len(GetLevelValue(MySearchCondition)).ToString & vbCrLf
                                    MdxStatement = MdxStatement & ")" & vbCrLf
                                    MdxStatement = MdxStatement & "=" & vbCrLf
                                    MdxStatement = MdxStatement & """" & EscapeMdxString(GetLevelValue(MySearchCondition)) & """" & vbCrLf
                                Case SearchConditionTypeEnum.Contains
                                    ' A position of 0 from InStr means the value was not found, so
                                    ' > 0 keeps members whose value contains it.
                                    MdxStatement = MdxStatement & "InStr" & vbCrLf
                                    MdxStatement = MdxStatement & "(" & vbCrLf
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember." & GetLevelKey(MySearchCondition) & ", " & vbCrLf
                                    MdxStatement = MdxStatement & """" & EscapeMdxString(GetLevelValue(MySearchCondition)) & """" & vbCrLf
                                    MdxStatement = MdxStatement & ")" & vbCrLf
                                    MdxStatement = MdxStatement & "> 0" & vbCrLf
                                Case SearchConditionTypeEnum.Less
                                    ' Less, LessEqualThan and Greater compare against a quoted
                                    ' string literal.
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember." & GetLevelKey(MySearchCondition) & "<" & """" & EscapeMdxString(GetLevelValue(MySearchCondition)) & """"
                                Case SearchConditionTypeEnum.LessEqualThan
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember." & GetLevelKey(MySearchCondition) & "<=" & """" & EscapeMdxString(GetLevelValue(MySearchCondition)) & """"
                                Case SearchConditionTypeEnum.Greater
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember." & GetLevelKey(MySearchCondition) & ">" & """" & EscapeMdxString(GetLevelValue(MySearchCondition)) & """"
                            End Select

                        End If
                    End If

                    '**** Each condition might have member properties to filter as well
                    '**** Add filter onto MDX if members carry condition
                    '******************************************************************************
                    If MySearchCondition.MemberPropertyConditions IsNot Nothing AndAlso Not MatchStringSearch Then

                        ' This flag later enables the DIMENSION PROPERTIES clause. Any list that
                        ' is not Nothing sets it, even an empty one. The branch is reached only
                        ' outside match-string mode, so the clause never appears for Head or Tail
                        ' searches.
                        FoundCustomConditions = True

                        '**** Iterate Member Property Search Conditions and join each condition to the previous one
                        For Each MyMemberPropertySearchCondition As MemberPropertySearchCondition In MySearchCondition.MemberPropertyConditions
                            '** Build search criteria
                            Select Case CType(MyMemberPropertySearchCondition.OperatorType, SearchOperatorTypeEnum)
                                Case SearchOperatorTypeEnum.First
                                    ' Here First also writes AND, because these tests follow the
                                    ' condition's own comparison inside the same bracket and must
                                    ' be joined to it.
                                    MdxStatement = MdxStatement & "AND" & vbCrLf
                                Case SearchOperatorTypeEnum.And
                                    MdxStatement = MdxStatement & "AND" & vbCrLf
                                Case SearchOperatorTypeEnum.Or
                                    MdxStatement = MdxStatement & "OR" & vbCrLf
                                Case SearchOperatorTypeEnum.andnot
                                    MdxStatement = MdxStatement & "AND NOT" & vbCrLf
                                Case SearchOperatorTypeEnum.ornot
                                    MdxStatement = MdxStatement & "OR NOT" & vbCrLf
                            End Select

                            '** The current member of the recurring dimension is filtered on its properties
                            '** eg. "[All 0000 to 0023].Currentmember.Properties("Time Hierarchy")="Break Fast"

                            Select Case CType(MyMemberPropertySearchCondition.ConditionType, MemberPropertySearchOperators)
                                Case MemberPropertySearchOperators.Equal
                                    ' These are the same property tests as in the match-string
                                    ' branch, but each is appended straight onto the statement
                                    ' rather than gathered and bracketed first.
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "=" & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                Case MemberPropertySearchOperators.Before
                                    MdxStatement = MdxStatement & "Left" & vbCrLf
                                    MdxStatement = MdxStatement & "(" & vbCrLf
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "," & Len(GetLevelValue(MyMemberPropertySearchCondition)).ToString & vbCrLf
                                    MdxStatement = MdxStatement & ")" & vbCrLf
                                    MdxStatement = MdxStatement & "=" & vbCrLf
                                    MdxStatement = MdxStatement & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                Case MemberPropertySearchOperators.After
                                    MdxStatement = MdxStatement & "Right" & vbCrLf
                                    MdxStatement = MdxStatement & "(" & vbCrLf
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "," & Len(GetLevelValue(MyMemberPropertySearchCondition)).ToString & vbCrLf
                                    MdxStatement = MdxStatement & ")" & vbCrLf
                                    MdxStatement = MdxStatement & "=" & vbCrLf
                                    MdxStatement = MdxStatement & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                Case MemberPropertySearchOperators.Contains
                                    MdxStatement = MdxStatement & "InStr" & vbCrLf
                                    MdxStatement = MdxStatement & "(" & vbCrLf
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "," & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                    MdxStatement = MdxStatement & ")" & vbCrLf
                                    MdxStatement = MdxStatement & "> 0" & vbCrLf
                                Case MemberPropertySearchOperators.Less
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "<" & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                Case MemberPropertySearchOperators.LessEqual
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & "<=" & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                                Case MemberPropertySearchOperators.Greater
                                    MdxStatement = MdxStatement & GetRecurringDimensionSet(MyStartHierarchy) & ".CurrentMember.Properties" & "(" & """" & GetLevelKey(MyMemberPropertySearchCondition) & """" & ")" & ">" & """" & EscapeMdxString(GetLevelValue(MyMemberPropertySearchCondition)) & """" & vbCrLf
                            End Select

                        Next

                    End If

                    '**** A match string search only uses the first condition
                    If MatchStringSearch Then
                        ' Match-string mode stops after the first condition, before the closing
                        ' bracket below; that branch already wrapped its tests in their own
                        ' brackets.
                        Exit For
                    End If

                    If MySearchCondition.ConditionType <> SearchConditionTypeEnum.Unlimited Then
                        ' Closes the bracket opened for this condition; Unlimited conditions
                        ' opened none, so they get no closing bracket.
                        MdxStatement = MdxStatement & vbCrLf & ")" & vbCrLf
                    End If
                Next

                '**** Close brackets
                If (Not IncludeAll) AndAlso FilterItems Then
                    ' Closes the Filter bracket under the same condition that opened it.
                    MdxStatement = MdxStatement & ")" & vbCrLf
                End If

                '**** Add the count separator
                If MatchStringSearch Then
                    ' A Filter's closing bracket needs a comma before the count; without a Filter,
                    ' the comma after the set already serves. IncludeAll is always False in this
                    ' mode, so only FilterItems matters.
                    If FilterItems Then
                        MdxStatement = MdxStatement & "," & vbCrLf
                    End If
                ElseIf Not IncludeAll Then
                    ' For example, two Equal conditions A and B, the second joined by OR, with a
                    ' MaxCount of 5 give TopCount(Filter(set, (A) OR (B)), 5), with line breaks
                    ' between the parts.
                    MdxStatement = MdxStatement & "," & vbCrLf
                End If

                '** Close (TailBrace) aka TopCount
                MdxStatement = MdxStatement & MyTopCount.ToString & vbCrLf & ")" & vbCrLf

                '**** Add the dimension properties option
                If MyIncludeDimProp AndAlso FoundCustomConditions AndAlso Not AreDimensionalMembersAvailable(MyStartHierarchy) Then

                    ' The clause is considered only when the caller asked for it, member-property
                    ' conditions were seen and AreDimensionalMembersAvailable returned False.
                    ' Leaving the Try here returns the statement built so far, without the clause,
                    ' when the hierarchy has no levels.
                    If GetLevels(MyStartHierarchy) Is Nothing Then Exit Try
                    If GetLevels(MyStartHierarchy).Count <= 0 Then Exit Try

                    '** Loop each level property and add it

                    Dim dimensionPropertyStatement As String = String.Empty

                    ' Walks every property of every level in order and lists each one as the level
                    ' name followed by the property's unique name in brackets. A level L with
                    ' properties P and Q gives L.[P], a line break, and then L.[Q].
                    For Each MyLevel As Level In GetLevels(MyStartHierarchy)
                        If GetLevelProperties(MyLevel) IsNot Nothing AndAlso GetLevelProperties(MyLevel).Count > 0 Then
                            Dim FirstLevelProperty As LevelProperty

                            For Each FirstLevelProperty In GetLevelProperties(MyLevel)

                                ' A comma goes before every entry except the first, so the list
                                ' has neither a leading nor a trailing separator.
                                If Not Str.IsEmpty(dimensionPropertyStatement) Then
                                    dimensionPropertyStatement = dimensionPropertyStatement & "," & vbCrLf
                                End If

                                ' These five pieces are joined in order, appending one entry to
                                ' the running list.
                                Dim TempString() As String = {dimensionPropertyStatement, GetLevelName(MyLevel), ".[", GetLevelUniqueName(FirstLevelProperty), "]"}

                                dimensionPropertyStatement = String.Concat(TempString)

                            Next
                        End If
                    Next

                    ' If no level had properties the clause is left out, so the keyword never
                    ' appears without a list after it.
                    If Not Str.IsEmpty(dimensionPropertyStatement) Then
                        MdxStatement = MdxStatement & "DIMENSION PROPERTIES" & vbCrLf
                        MdxStatement = MdxStatement & dimensionPropertyStatement & vbCrLf
                    End If

                End If

            Catch ex As Exception

            End Try

            ' Returns the built text whether the Try finished, left early or failed partway.
            Return MdxStatement

        End Function

#End Region

    End Class

End Namespace
