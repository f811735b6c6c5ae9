' Left out of the build: LevelSearch's member-search MDX written against another search API (names that exist nowhere); nothing calls it; see README.
Namespace Connectors.Olap
    Partial Public Class LevelSearch

        ''' <summary>
        ''' Builds an MDX set expression that picks members of MyStartLevel matching a list of
        ''' SearchCondition objects and caps the result at a count. The text is gathered in TempMdx
        ''' as Head, Tail or TopCount wrapping an optional Filter, and may be followed by a
        ''' DIMENSION PROPERTIES clause. MyInnerMdx, when not empty, replaces the default member
        ''' set.
        ''' </summary>
        Private Shared Function BuildSearchConditionMdx(ByVal MyStartLevel As Object, ByVal MySearchConditions As Object, ByVal MyInnerMdx As Object, ByVal MyIncludeDimProp As Boolean) As String
            ' Starts at zero and ends as the largest positive SearchCount over all conditions. It
            ' becomes the final numeric argument of Head, Tail or TopCount.
            Dim SearchCount As Integer
            ' Set only when a non-head condition carries member-property conditions, and it gates
            ' the DIMENSION PROPERTIES clause at the end.
            Dim HasNonFilters As Boolean = False
            Dim TempMdx As String = String.Empty
            Try
                ' Null conditions give an empty string, so the caller gets "" rather than any MDX.
                If MySearchConditions Is Nothing Then Return TempMdx
                ' The cast requires a List(Of SearchCondition). Any other type throws here, and
                ' the catch then returns the still-empty text.
                For Each TempSearchCondition As SearchCondition In CType(MySearchConditions, List(Of SearchCondition))
                    ' Example: counts 5, 0 and 12 give 12. A zero or negative count never lowers
                    ' the result.
                    If TempSearchCondition.SearchCount > 0 AndAlso TempSearchCondition.SearchCount > SearchCount Then SearchCount = TempSearchCondition.SearchCount
                Next
                ' With no positive count anywhere, 2147483646 (one below Integer.MaxValue) becomes
                ' the count argument, so every matching member is allowed through.
                If SearchCount = 0 Then SearchCount = 2147483646
                ' Stays True only when every condition is Unlimited, and in that case no Filter
                ' wrapper is opened or closed.
                Dim AllUnlimited As Boolean = True
                'ham-handed process for detecting first sc bein last
                Dim SelectType As Integer = CType(MySearchConditions, List(Of SearchCondition))(0).ConditionType
                Dim HeadSelect As Boolean
                ' First or Last in position 0 switches to head mode. Head or Tail is then used,
                ' and only that first condition is processed by the loop below.
                Select Case SelectType
                    Case SearchConditionTypeEnum.First, SearchConditionTypeEnum.Last
                        HeadSelect = True
                    Case Else
                        HeadSelect = False
                End Select
                ' Exits on the first non-Unlimited condition. For example, types Unlimited then
                ' EqualTo give AllUnlimited False.
                For Each TempSearchCondition As SearchCondition In CType(MySearchConditions, List(Of SearchCondition))
                    If TempSearchCondition.ConditionType <> SearchConditionTypeEnum.Unlimited Then
                        AllUnlimited = False
                        Exit For
                    End If
                Next
                Dim CurrentMemberText As String = ConnectorShared.ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                ' Opens the outer function. Its parenthesis is closed by the ")" appended after
                ' the count near the end.
                If HeadSelect Then
                    ' Last maps to Tail, which takes members from the end of the set, and First
                    ' maps to Head, which takes them from the start.
                    If CType(MySearchConditions, List(Of SearchCondition))(0).ConditionType = SearchConditionTypeEnum.Last Then
                        TempMdx &= "Tail" & vbCrLf
                        TempMdx &= "(" & vbCrLf
                    Else
                        TempMdx &= "Head" & vbCrLf
                        TempMdx &= "(" & vbCrLf
                    End If
                Else
                    TempMdx &= "TopCount" & vbCrLf
                    TempMdx &= "(" & vbCrLf
                End If
                ' Decides whether a Filter wraps the set. Outside head mode it stays True. In head
                ' mode it is True only when the first condition has at least one member-property
                ' condition, because those are the only filter terms head mode emits.
                Dim NoExplicitScPresent As Boolean = True
                If HeadSelect Then
                    NoExplicitScPresent = False
                    ' Count > 0 is required, so a head condition with IncludesMemberProperties set
                    ' but an empty property list leaves the set unfiltered.
                    If CType(MySearchConditions, List(Of SearchCondition))(0).IncludesMemberProperties AndAlso CType(MySearchConditions, List(Of SearchCondition))(0).IncludesMemberProperties AndAlso CType(MySearchConditions, List(Of SearchCondition))(0).MemberPropertyConditions.Count > 0 Then NoExplicitScPresent = True
                End If
                ' The matching ")" for this Filter is appended after the loop under the same test,
                ' so the two places must change together.
                If NoExplicitScPresent AndAlso Not AllUnlimited Then
                    TempMdx &= "Filter" & vbCrLf & "(" & vbCrLf
                End If
                ' A caller-supplied set expression is inserted verbatim. Otherwise all members of
                ' the level, calculated members included, form the set.
                If Not ConnectorShared.IsStringEmpty(MyInnerMdx) Then
                    TempMdx &= MyInnerMdx
                Else
                    TempMdx &= "AddCalculatedMembers" & vbCrLf & "(" & vbCrLf
                    ' Uses MyStartLevel as given, whereas the condition expressions below use the
                    ' name returned by TranslateLevelNameToSystemName.
                    TempMdx &= ConvertDimNameMdxSafe(MyStartLevel) & ".MEMBERS"
                    TempMdx &= vbCrLf & ")" & vbCrLf
                End If

                ' Separates the set from the Filter condition, or in head mode without a filter,
                ' from the count.
                TempMdx &= "," & vbCrLf
                ' Walks the conditions in order and emits each non-Unlimited one as a
                ' parenthesised boolean term joined to the previous term by its operator keyword.
                ' In head mode the loop ends after the first condition.
                For Each SearchCondition As SearchCondition In CType(MySearchConditions, List(Of SearchCondition))
                    If SearchCondition.ConditionType <> SearchConditionTypeEnum.Unlimited Then
                        ' The operator joins this term to the previous one, so the first condition
                        ' normally carries Nothing, which emits no keyword. For example, EqualTo
                        ' followed by an And_ BeginsWith yields "(a) AND (b)".
                        Select Case SearchCondition.OperatorType
                            Case SearchCombinationTypeEnum.[Nothing]
                            Case SearchCombinationTypeEnum.And_
                                TempMdx &= "AND" & vbCrLf
                            Case SearchCombinationTypeEnum.Or_
                                TempMdx &= "OR" & vbCrLf
                            Case SearchCombinationTypeEnum.AndNot
                                TempMdx &= "AND NOT" & vbCrLf
                            Case SearchCombinationTypeEnum.OrNot
                                TempMdx &= "OR NOT" & vbCrLf
                        End Select
                        ' In head mode the condition's own type is First or Last, so no comparison
                        ' of its own is written. Only its member-property conditions become the
                        ' Filter body, wrapped in one pair of parentheses.
                        If HeadSelect Then
                            If SearchCondition.IncludesMemberProperties AndAlso SearchCondition.IncludesMemberProperties Then
                                Dim DimMdx As String = String.Empty
                                For Each DimProp As MemberPropertySearchCondition In SearchCondition.MemberPropertyConditions
                                    ' Joins this property test to the previous one. Nothing emits
                                    ' no keyword here, unlike the non-head branch below, where it
                                    ' becomes AND.
                                    Select Case DimProp.OperatorType
                                        Case SearchCombinationTypeEnum.[Nothing]
                                        Case SearchCombinationTypeEnum.And_
                                            DimMdx &= "AND" & vbCrLf
                                        Case SearchCombinationTypeEnum.Or_
                                            DimMdx &= "OR" & vbCrLf
                                        Case SearchCombinationTypeEnum.AndNot
                                            DimMdx &= "AND NOT" & vbCrLf
                                        Case SearchCombinationTypeEnum.OrNot
                                            DimMdx &= "OR NOT" & vbCrLf
                                    End Select
                                    Select Case DimProp.ConditionType
                                        Case SearchConditionTypeEnum.EqualTo
                                            ' Produces, for example,
                                            ' [Level].CurrentMember.Properties("Color")="Red"
                                            ' using the translated level name.
                                            DimMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                            DimMdx &= ".CurrentMember.Properties"
                                            DimMdx &= "("
                                            ' Double quotes inside the property name and the value
                                            ' are doubled so the MDX string literal stays intact.
                                            ' For example, a"b becomes "a""b".
                                            DimMdx &= """" & Replace(DimProp.SearchProperty, """", """""") & """"
                                            DimMdx &= ")"
                                            DimMdx &= "="
                                            DimMdx &= """" & Replace(DimProp.SearchString, """", """""") & """" & vbCrLf
                                        Case SearchConditionTypeEnum.BeginsWith
                                            DimMdx &= "Left" & vbCrLf
                                            DimMdx &= "(" & vbCrLf
                                            DimMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                            DimMdx &= ".CurrentMember.Properties"
                                            DimMdx &= "("
                                            DimMdx &= """" & Replace(DimProp.SearchProperty, """", """""") & """"
                                            DimMdx &= ")"
                                            DimMdx &= ","
                                            ' The prefix length comes from the search string. For
                                            ' example, "Nor" gives Left(...,3)="Nor".
                                            DimMdx &= DimProp.SearchString.Length.ToString() & vbCrLf
                                            DimMdx &= ")" & vbCrLf
                                            DimMdx &= "=" & vbCrLf
                                            DimMdx &= """" & Replace(DimProp.SearchString, """", """""") & """" & vbCrLf
                                        ' Same shape as BeginsWith, but it compares the last N
                                        ' characters using Right.
                                        Case SearchConditionTypeEnum.EndsWith
                                            DimMdx &= "Right" & vbCrLf
                                            DimMdx &= "(" & vbCrLf
                                            DimMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                            DimMdx &= ".CurrentMember.Properties"
                                            DimMdx &= "("
                                            DimMdx &= """" & Replace(DimProp.SearchProperty, """", """""") & """"
                                            DimMdx &= ")"
                                            DimMdx &= ","
                                            DimMdx &= DimProp.SearchString.Length.ToString() & vbCrLf
                                            DimMdx &= ")" & vbCrLf
                                            DimMdx &= "=" & vbCrLf
                                            DimMdx &= """" & Replace(DimProp.SearchString, """", """""") & """" & vbCrLf
                                        Case SearchConditionTypeEnum.Contains
                                            ' InStr returns a 1-based position, or 0 when the text
                                            ' is absent, so "> 0" means the value occurs anywhere
                                            ' in the property.
                                            DimMdx &= "InStr" & vbCrLf
                                            DimMdx &= "(" & vbCrLf
                                            DimMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                            DimMdx &= ".CurrentMember.Properties"
                                            DimMdx &= "("
                                            DimMdx &= """" & Replace(DimProp.SearchProperty, """", """""") & """"
                                            DimMdx &= ")"
                                            DimMdx &= ","
                                            ' This value goes through EscapeMdxString rather than
                                            ' the quote doubling used in the other cases.
                                            DimMdx &= """" & EscapeMdxString(DimProp.SearchString) & """" & vbCrLf
                                            DimMdx &= ")" & vbCrLf
                                            DimMdx &= "> 0" & vbCrLf
                                        ' LessThan, LessThanOrEqual and GreaterThan compare the
                                        ' property text against a quoted string literal. Condition
                                        ' types not listed in this Select add nothing to DimMdx.
                                        Case SearchConditionTypeEnum.LessThan
                                            DimMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                            DimMdx &= ".CurrentMember.Properties"
                                            DimMdx &= "("
                                            DimMdx &= """" & Replace(DimProp.SearchProperty, """", """""") & """"
                                            DimMdx &= ")"
                                            DimMdx &= "<"
                                            DimMdx &= """" & Replace(DimProp.SearchString, """", """""") & """" & vbCrLf
                                        Case SearchConditionTypeEnum.LessThanOrEqual
                                            DimMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                            DimMdx &= ".CurrentMember.Properties"
                                            DimMdx &= "("
                                            DimMdx &= """" & Replace(DimProp.SearchProperty, """", """""") & """"
                                            DimMdx &= ")"
                                            DimMdx &= "<="
                                            DimMdx &= """" & Replace(DimProp.SearchString, """", """""") & """" & vbCrLf
                                        Case SearchConditionTypeEnum.GreaterThan
                                            DimMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                            DimMdx &= ".CurrentMember.Properties"
                                            DimMdx &= "("
                                            DimMdx &= """" & Replace(DimProp.SearchProperty, """", """""") & """"
                                            DimMdx &= ")"
                                            DimMdx &= ">"
                                            DimMdx &= """" & Replace(DimProp.SearchString, """", """""") & """" & vbCrLf
                                    End Select
                                Next
                                ' Parentheses are added only when some property test produced
                                ' text.
                                If Not ConnectorShared.IsStringEmpty(DimMdx) Then
                                    TempMdx &= "("
                                    TempMdx &= DimMdx
                                    TempMdx &= ")"
                                End If
                            End If
                            ' Head mode handles only the first condition, so any later conditions
                            ' are ignored.
                            Exit For
                        End If

                        ' Opens the term for this condition. It is closed at the end of the loop
                        ' body, after any member-property tests, so those tests sit inside the
                        ' same parentheses.
                        TempMdx &= vbCrLf & "(" & vbCrLf

                        ' Here the condition reads a member attribute named by PropertyName
                        ' directly after CurrentMember. For example, Name gives
                        ' [Level].CurrentMember.Name="Paris". PropertyName is inserted as is,
                        ' without quoting.
                        Select Case SearchCondition.ConditionType
                            Case SearchConditionTypeEnum.EqualTo
                                TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                TempMdx &= ".CurrentMember."
                                TempMdx &= SearchCondition.PropertyName & "="
                                TempMdx &= """" & Replace(SearchCondition.SearchString, """", """""") & """"
                            Case SearchConditionTypeEnum.BeginsWith
                                TempMdx &= "Left" & vbCrLf
                                TempMdx &= "(" & vbCrLf
                                TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                TempMdx &= ".CurrentMember."
                                TempMdx &= SearchCondition.PropertyName
                                TempMdx &= ", " & vbCrLf
                                ' Example: SearchString "ab" gives
                                ' Left([Level].CurrentMember.Name, 2) = "ab".
                                TempMdx &= SearchCondition.SearchString.Length.ToString() & vbCrLf
                                TempMdx &= ")" & vbCrLf
                                TempMdx &= "=" & vbCrLf
                                TempMdx &= """" & Replace(SearchCondition.SearchString, """", """""") & """" & vbCrLf
                            Case SearchConditionTypeEnum.EndsWith
                                TempMdx &= "Right" & vbCrLf
                                TempMdx &= "(" & vbCrLf
                                TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                TempMdx &= ".CurrentMember."
                                TempMdx &= SearchCondition.PropertyName
                                TempMdx &= ", " & vbCrLf
                                TempMdx &= SearchCondition.SearchString.Length.ToString() & vbCrLf
                                TempMdx &= ")" & vbCrLf
                                TempMdx &= "=" & vbCrLf
                                TempMdx &= """" & Replace(SearchCondition.SearchString, """", """""") & """" & vbCrLf
                            Case SearchConditionTypeEnum.Contains
                                ' True when the search string occurs anywhere in the attribute,
                                ' because InStr yields 0 when it is absent.
                                TempMdx &= "InStr" & vbCrLf & "(" & vbCrLf
                                TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                TempMdx &= ".CurrentMember."
                                TempMdx &= SearchCondition.PropertyName
                                TempMdx &= ", " & vbCrLf
                                TempMdx &= """" & Replace(SearchCondition.SearchString, """", """""") & """" & vbCrLf
                                TempMdx &= ")" & vbCrLf
                                TempMdx &= "> 0" & vbCrLf
                            ' String-literal comparisons. Types not listed in this Select add
                            ' nothing between the parentheses.
                            Case SearchConditionTypeEnum.LessThan
                                TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                TempMdx &= ".CurrentMember."
                                TempMdx &= SearchCondition.PropertyName & "<"
                                TempMdx &= """" & Replace(SearchCondition.SearchString, """", """""") & """"
                            Case SearchConditionTypeEnum.LessThanOrEqual
                                TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                TempMdx &= ".CurrentMember."
                                TempMdx &= SearchCondition.PropertyName & "<="
                                TempMdx &= """" & Replace(SearchCondition.SearchString, """", """""") & """"
                            Case SearchConditionTypeEnum.GreaterThan
                                TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                TempMdx &= ".CurrentMember."
                                TempMdx &= SearchCondition.PropertyName & ">"
                                TempMdx &= """" & Replace(SearchCondition.SearchString, """", """""") & """"
                        End Select
                    End If
                    ' Runs only outside head mode. Each member-property test extends the current
                    ' term, and setting HasNonFilters enables the DIMENSION PROPERTIES clause
                    ' later.
                    If SearchCondition.IncludesMemberProperties AndAlso SearchCondition.IncludesMemberProperties AndAlso Not HeadSelect Then
                        HasNonFilters = True
                        For Each TempProp As MemberPropertySearchCondition In SearchCondition.MemberPropertyConditions
                            Select Case TempProp.OperatorType
                                ' Nothing is treated as AND here because each property test
                                ' follows the condition's own comparison inside the same
                                ' parentheses. For example, Name BeginsWith "A" plus property
                                ' Color = "Red" gives (Left(...)="A" AND
                                ' ...Properties("Color")="Red").
                                Case SearchCombinationTypeEnum.[Nothing]
                                    TempMdx &= "AND" & vbCrLf
                                Case SearchCombinationTypeEnum.And_
                                    TempMdx &= "AND" & vbCrLf
                                Case SearchCombinationTypeEnum.Or_
                                    TempMdx &= "OR" & vbCrLf
                                Case SearchCombinationTypeEnum.AndNot
                                    TempMdx &= "AND NOT" & vbCrLf
                                Case SearchCombinationTypeEnum.OrNot
                                    TempMdx &= "OR NOT" & vbCrLf
                            End Select
                            Select Case TempProp.ConditionType
                                Case SearchConditionTypeEnum.EqualTo
                                    TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                    TempMdx &= ".CurrentMember.Properties"
                                    TempMdx &= "("
                                    TempMdx &= """" & Replace(TempProp.SearchProperty, """", """""") & """"
                                    TempMdx &= ")"
                                    TempMdx &= "="
                                    TempMdx &= """" & Replace(TempProp.SearchString, """", """""") & """" & vbCrLf
                                Case SearchConditionTypeEnum.BeginsWith
                                    TempMdx &= "Left" & vbCrLf
                                    TempMdx &= "(" & vbCrLf
                                    TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                    TempMdx &= ".CurrentMember.Properties"
                                    TempMdx &= "("
                                    TempMdx &= """" & Replace(TempProp.SearchProperty, """", """""") & """"
                                    TempMdx &= ")"
                                    TempMdx &= ","
                                    TempMdx &= TempProp.SearchString.Length.ToString() & vbCrLf
                                    TempMdx &= ")" & vbCrLf
                                    TempMdx &= "=" & vbCrLf
                                    TempMdx &= """" & Replace(TempProp.SearchString, """", """""") & """" & vbCrLf
                                Case SearchConditionTypeEnum.EndsWith
                                    TempMdx &= "Right" & vbCrLf
                                    TempMdx &= "(" & vbCrLf
                                    TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                    TempMdx &= ".CurrentMember.Properties"
                                    TempMdx &= "("
                                    TempMdx &= """" & Replace(TempProp.SearchProperty, """", """""") & """"
                                    TempMdx &= ")"
                                    TempMdx &= ","
                                    TempMdx &= TempProp.SearchString.Length.ToString() & vbCrLf
                                    TempMdx &= ")" & vbCrLf
                                    TempMdx &= "=" & vbCrLf
                                    TempMdx &= """" & Replace(TempProp.SearchString, """", """""") & """" & vbCrLf
                                Case SearchConditionTypeEnum.Contains
                                    TempMdx &= "InStr" & vbCrLf
                                    TempMdx &= "(" & vbCrLf
                                    TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                    TempMdx &= ".CurrentMember.Properties"
                                    TempMdx &= "("
                                    TempMdx &= """" & Replace(TempProp.SearchProperty, """", """""") & """"
                                    TempMdx &= ")"
                                    TempMdx &= ","
                                    ' As in head mode, the Contains value is passed through
                                    ' EscapeMdxString.
                                    TempMdx &= """" & EscapeMdxString(TempProp.SearchString) & """" & vbCrLf
                                    TempMdx &= ")" & vbCrLf
                                    TempMdx &= "> 0" & vbCrLf
                                Case SearchConditionTypeEnum.LessThan
                                    TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                    TempMdx &= ".CurrentMember.Properties"
                                    TempMdx &= "("
                                    TempMdx &= """" & Replace(TempProp.SearchProperty, """", """""") & """"
                                    TempMdx &= ")"
                                    TempMdx &= "<"
                                    TempMdx &= """" & Replace(TempProp.SearchString, """", """""") & """" & vbCrLf
                                Case SearchConditionTypeEnum.LessThanOrEqual
                                    TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                    TempMdx &= ".CurrentMember.Properties"
                                    TempMdx &= "("
                                    TempMdx &= """" & Replace(TempProp.SearchProperty, """", """""") & """"
                                    TempMdx &= ")"
                                    TempMdx &= "<="
                                    TempMdx &= """" & Replace(TempProp.SearchString, """", """""") & """" & vbCrLf
                                Case SearchConditionTypeEnum.GreaterThan
                                    TempMdx &= ConvertDimNameMdxSafe(TranslateLevelNameToSystemName(MyStartLevel))
                                    TempMdx &= ".CurrentMember.Properties"
                                    TempMdx &= "("
                                    TempMdx &= """" & Replace(TempProp.SearchProperty, """", """""") & """"
                                    TempMdx &= ")"
                                    TempMdx &= ">"
                                    TempMdx &= """" & Replace(TempProp.SearchString, """", """""") & """" & vbCrLf
                            End Select
                        Next
                    End If
                    If HeadSelect Then Exit For
                    ' Closes the term opened at the start of this condition. Unlimited conditions
                    ' opened none and so close none.
                    If SearchCondition.ConditionType <> SearchConditionTypeEnum.Unlimited Then TempMdx &= vbCrLf & ")" & vbCrLf
                Next

                ' Closes the Filter opened before the set, under the identical test.
                If NoExplicitScPresent AndAlso Not AllUnlimited Then TempMdx &= ")" & vbCrLf

                ' In head mode without a filter, the comma after the set already separates it from
                ' the count, so none is added. Otherwise the count follows the closed Filter and
                ' needs its own comma.
                If HeadSelect Then
                    If NoExplicitScPresent Then TempMdx &= "," & vbCrLf
                Else
                    TempMdx &= "," & vbCrLf
                End If

                ' The count from the first loop, for example 12, or 2147483646 when no condition
                ' set one.
                TempMdx &= SearchCount.ToString() & vbCrLf

                ' Closes Head, Tail or TopCount.
                TempMdx &= ")" & vbCrLf

                ' Appends the level's properties only when all of these hold: they were requested,
                ' a non-head condition used member properties, and the level reports at least one
                ' property. GetLevelProperties is called up to three times here.
                If MyIncludeDimProp AndAlso HasNonFilters AndAlso Not GetLevelProperties(MyStartLevel) Is Nothing AndAlso GetLevelProperties(MyStartLevel).Count > 0 Then
                    'create dimension mdx
                    Dim DimensionMdx As String = String.Empty
                    For Each TempDimPropName As LevelProperty In GetLevelProperties(MyStartLevel)
                        ' The first entry gets no comma and each later one is preceded by one. For
                        ' example: [Level].[Color], [Level].[Size].
                        If Not ConnectorShared.IsStringEmpty(DimensionMdx) Then DimensionMdx &= "," & vbCrLf
                        ' The property name is wrapped in square brackets as is, while the level
                        ' part goes through ConvertDimNameMdxSafe untranslated.
                        DimensionMdx &= ConvertDimNameMdxSafe(MyStartLevel) & ".[" & TempDimPropName.Name & "]"
                    Next
                    If Not ConnectorShared.IsStringEmpty(DimensionMdx) Then
                        TempMdx &= "DIMENSION PROPERTIES" & vbCrLf
                        TempMdx &= DimensionMdx & vbCrLf
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Any exception thrown above is caught without handling, and whatever text was built
            ' up to that point is returned.
            Return TempMdx
        End Function

    End Class
End Namespace
