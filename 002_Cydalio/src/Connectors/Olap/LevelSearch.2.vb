' Builds, as one string, an MDX SELECT that returns the members of a level matching a list of
' search conditions, capped by TopCount. SearchMdx first scans the conditions twice: once to find
' the largest positive MaxCount, and once to learn whether any condition is not Unlimited. It then
' writes the query from the outside in: TopCount, an optional Filter, and AddCalculatedMembers
' over the level's members. Each condition adds a parenthesized comparison on the hierarchy's
' current member, optionally followed by comparisons on named member properties, and its literal
' values pass through EscapeMdxString. An empty condition list or any exception yields an empty
' string.
Namespace Connectors.Olap
Partial Public Class LevelSearch

    ''' <summary>Builds the MDX statement that searches the members of a level.</summary>
    ''' <param name="myStartLevel">My start level.</param>
    ''' <param name="SearchConditions">The search conditions.</param>
    Public Overloads Shared Function SearchMdx(ByVal myStartLevel As Level, ByRef SearchConditions As SearchConditions) As String
        ' Stays empty on the early return and is reset to empty in the Catch, so callers get
        ' String.Empty both when there is nothing to search and when building fails.
        Dim _SearchMdx As String = String.Empty
        Dim _PropertyString As String
        Dim _CubeName As String
        Dim _TopCount As Integer
        Dim _AllConditionsUnlimited As Boolean
        ' Set once any condition carries member property conditions; it decides whether DIMENSION
        ' PROPERTIES is written after the TopCount.
        Dim _HasPropertyConditions As Boolean = False

        Try
            ' no search conditions, no results
            If Not SearchConditions.Count > 0 Then
                Return _SearchMdx
            End If

            Dim CurrentProp As MemberPropertySearchCondition
            Dim _SearchCondition As Integer
            Dim _ConditionProperty As Integer

            ' The overall limit is the largest positive MaxCount over all conditions; a zero or
            ' negative MaxCount sets no limit for that condition. For MaxCount values 10, 0 and 25
            ' the loop leaves 25.
            _TopCount = 0
            For _SearchCondition = 0 To SearchConditions.Count - 1
                If SearchConditions(_SearchCondition).MaxCount > 0 AndAlso SearchConditions(_SearchCondition).MaxCount > _TopCount Then
                    _TopCount = SearchConditions(_SearchCondition).MaxCount
                End If
            Next

            ' When no condition sets a positive limit, a very large count is used, so TopCount in
            ' practice keeps every matching member.
            If _TopCount = 0 Then
                _TopCount = 2147483646
            End If

            ' Filter is opened only if at least one condition is not Unlimited; when all are
            ' Unlimited, the own comparison of each condition is skipped below and no Filter wraps
            ' the member set.
            _AllConditionsUnlimited = True
            For _SearchCondition = 0 To SearchConditions.Count - 1
                If SearchConditions(_SearchCondition).ConditionType <> SearchConditionTypeEnum.Unlimited Then
                    _AllConditionsUnlimited = False
                    Exit For
                End If
            Next

            ' The cube name is trimmed and later placed after FROM as written, with no brackets
            ' added.
            _CubeName = Trim(myStartLevel.Cube.Name)

            ' Resulting shape: SELECT TopCount( [Filter(] AddCalculatedMembers(level.MEMBERS),
            ' [conditions )], count ) [DIMENSION PROPERTIES ...] ON AXIS(0) FROM cube.
            ' AddCalculatedMembers makes calculated members of the level searchable along with the
            ' stored ones.
            _SearchMdx = ""
            _SearchMdx &= "SELECT" & vbNewLine
            _SearchMdx &= "TopCount" & vbNewLine
            _SearchMdx &= "(" & vbNewLine
            If Not _AllConditionsUnlimited Then
                _SearchMdx &= "Filter" & vbNewLine & "(" & vbNewLine
            End If
            _SearchMdx &= "AddCalculatedMembers" & vbNewLine & "(" & vbNewLine
            ' UniqueName is used as it stands, so it must already be a valid MDX level name.
            _SearchMdx &= myStartLevel.UniqueName & ".MEMBERS"
            _SearchMdx &= vbNewLine & ")" & vbNewLine
            ' This comma separates the member set from the Filter condition, or from the TopCount
            ' count when no Filter was opened.
            _SearchMdx &= "," & vbNewLine

            ' Conditions are written in list order, and that order matters because each AND/OR
            ' keyword joins a group to the text already written before it.
            For _SearchCondition = 0 To SearchConditions.Count - 1

                If SearchConditions(_SearchCondition).ConditionType <> SearchConditionTypeEnum.Unlimited Then

                    'conditions part
                    Select Case SearchConditions(_SearchCondition).OperatorType
                        ' OperatorNone writes no keyword, so the condition that starts the filter
                        ' expression needs it; any other operator is placed in front of this
                        ' condition's parenthesized group.
                        Case SearchOperatorTypeEnum.OperatorNone
                        Case SearchOperatorTypeEnum.OperatorAnd
                            _SearchMdx &= "AND" & vbNewLine
                        Case SearchOperatorTypeEnum.OperatorOr
                            _SearchMdx &= "OR" & vbNewLine
                        Case SearchOperatorTypeEnum.OperatorAndNot
                            _SearchMdx &= "AND NOT" & vbNewLine
                        Case SearchOperatorTypeEnum.OperatorOrNot
                            _SearchMdx &= "OR NOT" & vbNewLine
                    End Select

                    ' This parenthesis pairs with the one closed after the member property
                    ' conditions, so those property comparisons are grouped inside this condition.
                    _SearchMdx &= vbNewLine & "(" & vbNewLine

                    Select Case SearchConditions(_SearchCondition).ConditionType
                        Case SearchConditionTypeEnum.EqualTo
                            _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                            _SearchMdx &= ".CurrentMember."
                            ' PropertyName is appended unescaped right after CurrentMember., so it
                            ' has to be text that is valid there in MDX; only SearchValue is
                            ' escaped as a string literal.
                            _SearchMdx &= SearchConditions(_SearchCondition).PropertyName & "="
                            _SearchMdx &= """" & EscapeMdxString(SearchConditions(_SearchCondition).SearchValue) & """"
                        Case SearchConditionTypeEnum.BeginsWith
                            ' BeginsWith compares the leftmost characters of the property, taking
                            ' as many as the search value has: for value "Ab" this writes
                            ' Left(hierarchy.CurrentMember.prop, 2) = "Ab". The length comes from
                            ' the unescaped value, which matches the literal because doubled
                            ' quotes stand for one character in it.
                            _SearchMdx &= "Left" & vbNewLine
                            _SearchMdx &= "(" & vbNewLine
                            _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                            _SearchMdx &= ".CurrentMember."
                            _SearchMdx &= SearchConditions(_SearchCondition).PropertyName
                            _SearchMdx &= ", " & vbNewLine
                            _SearchMdx &= Len(SearchConditions(_SearchCondition).SearchValue).ToString & vbNewLine
                            _SearchMdx &= ")" & vbNewLine
                            _SearchMdx &= "=" & vbNewLine
                            _SearchMdx &= """" & EscapeMdxString(SearchConditions(_SearchCondition).SearchValue) & """" & vbNewLine
                        Case SearchConditionTypeEnum.EndsWith
                            ' EndsWith mirrors BeginsWith with Right, so value "xy" yields
                            ' Right(..., 2) = "xy".
                            _SearchMdx &= "Right" & vbNewLine
                            _SearchMdx &= "(" & vbNewLine
                            _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                            _SearchMdx &= ".CurrentMember."
                            _SearchMdx &= SearchConditions(_SearchCondition).PropertyName
                            _SearchMdx &= ", " & vbNewLine
                            _SearchMdx &= Len(SearchConditions(_SearchCondition).SearchValue).ToString & vbNewLine
                            _SearchMdx &= ")" & vbNewLine
                            _SearchMdx &= "=" & vbNewLine
                            _SearchMdx &= """" & EscapeMdxString(SearchConditions(_SearchCondition).SearchValue) & """" & vbNewLine
                        Case SearchConditionTypeEnum.Contains
                            ' Contains relies on InStr returning a position above zero when the
                            ' value occurs in the property text.
                            _SearchMdx &= "InStr" & vbNewLine & "(" & vbNewLine
                            _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                            _SearchMdx &= ".CurrentMember."
                            _SearchMdx &= SearchConditions(_SearchCondition).PropertyName
                            _SearchMdx &= ", " & vbNewLine
                            _SearchMdx &= """" & EscapeMdxString(SearchConditions(_SearchCondition).SearchValue) & """" & vbNewLine
                            _SearchMdx &= ")" & vbNewLine
                            _SearchMdx &= "> 0" & vbNewLine
                        Case SearchConditionTypeEnum.LessThan
                            ' The ordering comparisons quote the value as a string literal,
                            ' whatever the type of the property.
                            _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                            _SearchMdx &= ".CurrentMember."
                            _SearchMdx &= SearchConditions(_SearchCondition).PropertyName & "<"
                            _SearchMdx &= """" & EscapeMdxString(SearchConditions(_SearchCondition).SearchValue) & """"
                        Case SearchConditionTypeEnum.LessThanOrEqualTo
                            _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                            _SearchMdx &= ".CurrentMember."
                            _SearchMdx &= SearchConditions(_SearchCondition).PropertyName & "<="
                            _SearchMdx &= """" & EscapeMdxString(SearchConditions(_SearchCondition).SearchValue) & """"
                        Case SearchConditionTypeEnum.GreaterThan
                            _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                            _SearchMdx &= ".CurrentMember."
                            _SearchMdx &= SearchConditions(_SearchCondition).PropertyName & ">"
                            _SearchMdx &= """" & EscapeMdxString(SearchConditions(_SearchCondition).SearchValue) & """"
                        Case SearchConditionTypeEnum.GreaterThanOrEqualTo
                            _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                            _SearchMdx &= ".CurrentMember."
                            _SearchMdx &= SearchConditions(_SearchCondition).PropertyName & ">="
                            _SearchMdx &= """" & EscapeMdxString(SearchConditions(_SearchCondition).SearchValue) & """"
                    End Select
                End If

                'member property conditions
                If SearchConditions(_SearchCondition).IncludesMemberProperties AndAlso SearchConditions(_SearchCondition).IncludesMemberProperties Then
                    ' Recording this makes the level's properties be listed under DIMENSION
                    ' PROPERTIES after the TopCount.
                    _HasPropertyConditions = True

                    For _ConditionProperty = 0 To SearchConditions(_SearchCondition).MemberPropertyConditions.Count - 1
                        CurrentProp = SearchConditions(_SearchCondition).MemberPropertyConditions(_ConditionProperty)

                        ' Unlike the main condition, OperatorNone here also writes AND, so every
                        ' property comparison is joined to the text before it.
                        Select Case CurrentProp.OperatorType
                            Case SearchOperatorTypeEnum.OperatorNone
                                _SearchMdx &= "AND" & vbNewLine
                            Case SearchOperatorTypeEnum.OperatorAnd
                                _SearchMdx &= "AND" & vbNewLine
                            Case SearchOperatorTypeEnum.OperatorOr
                                _SearchMdx &= "OR" & vbNewLine
                            Case SearchOperatorTypeEnum.OperatorAndNot
                                _SearchMdx &= "AND NOT" & vbNewLine
                            Case SearchOperatorTypeEnum.OperatorOrNot
                                _SearchMdx &= "OR NOT" & vbNewLine
                        End Select

                        Select Case CurrentProp.ConditionType
                            Case SearchConditionTypeEnum.EqualTo
                                _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                                _SearchMdx &= ".CurrentMember.Properties"
                                _SearchMdx &= "("
                                ' Property comparisons read the value through Properties("name");
                                ' the property name is itself a string literal here, so it is
                                ' escaped like the value.
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.MemberPropertyName) & """"
                                _SearchMdx &= ")"
                                _SearchMdx &= "="
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.SearchValue) & """" & vbNewLine
                            Case SearchConditionTypeEnum.BeginsWith
                                _SearchMdx &= "Left" & vbNewLine
                                _SearchMdx &= "(" & vbNewLine
                                _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                                _SearchMdx &= ".CurrentMember.Properties"
                                _SearchMdx &= "("
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.MemberPropertyName) & """"
                                _SearchMdx &= ")"
                                _SearchMdx &= ","
                                ' As with the main condition, the Left length is the character
                                ' count of the raw search value.
                                _SearchMdx &= Len(CurrentProp.SearchValue).ToString & vbNewLine
                                _SearchMdx &= ")" & vbNewLine
                                _SearchMdx &= "=" & vbNewLine
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.SearchValue) & """" & vbNewLine
                            Case SearchConditionTypeEnum.EndsWith
                                _SearchMdx &= "Right" & vbNewLine
                                _SearchMdx &= "(" & vbNewLine
                                _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                                _SearchMdx &= ".CurrentMember.Properties"
                                _SearchMdx &= "("
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.MemberPropertyName) & """"
                                _SearchMdx &= ")"
                                _SearchMdx &= ","
                                _SearchMdx &= Len(CurrentProp.SearchValue).ToString & vbNewLine
                                _SearchMdx &= ")" & vbNewLine
                                _SearchMdx &= "=" & vbNewLine
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.SearchValue) & """" & vbNewLine
                            Case SearchConditionTypeEnum.Contains
                                _SearchMdx &= "InStr" & vbNewLine
                                _SearchMdx &= "(" & vbNewLine
                                _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                                _SearchMdx &= ".CurrentMember.Properties"
                                _SearchMdx &= "("
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.MemberPropertyName) & """"
                                _SearchMdx &= ")"
                                _SearchMdx &= ","
                                ' Only this Contains case trims the search value before escaping
                                ' it; the other cases use it unchanged.
                                _SearchMdx &= """" & EscapeMdxString(Trim(CurrentProp.SearchValue)) & """" & vbNewLine
                                _SearchMdx &= ")" & vbNewLine
                                _SearchMdx &= "> 0" & vbNewLine
                            Case SearchConditionTypeEnum.LessThan
                                _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                                _SearchMdx &= ".CurrentMember.Properties"
                                _SearchMdx &= "("
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.MemberPropertyName) & """"
                                _SearchMdx &= ")"
                                _SearchMdx &= "<"
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.SearchValue) & """" & vbNewLine
                            Case SearchConditionTypeEnum.LessThanOrEqualTo
                                _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                                _SearchMdx &= ".CurrentMember.Properties"
                                _SearchMdx &= "("
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.MemberPropertyName) & """"
                                _SearchMdx &= ")"
                                _SearchMdx &= "<="
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.SearchValue) & """" & vbNewLine
                            Case SearchConditionTypeEnum.GreaterThan
                                _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                                _SearchMdx &= ".CurrentMember.Properties"
                                _SearchMdx &= "("
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.MemberPropertyName) & """"
                                _SearchMdx &= ")"
                                _SearchMdx &= ">"
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.SearchValue) & """" & vbNewLine
                            Case SearchConditionTypeEnum.GreaterThanOrEqualTo
                                _SearchMdx &= myStartLevel.Hierarchy.UniqueName
                                _SearchMdx &= ".CurrentMember.Properties"
                                _SearchMdx &= "("
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.MemberPropertyName) & """"
                                _SearchMdx &= ")"
                                _SearchMdx &= ">="
                                _SearchMdx &= """" & EscapeMdxString(CurrentProp.SearchValue) & """" & vbNewLine
                        End Select
                    Next
                End If

                ' Closes the group opened for this condition; Unlimited conditions opened none, so
                ' they close none.
                If SearchConditions(_SearchCondition).ConditionType <> SearchConditionTypeEnum.Unlimited Then
                    _SearchMdx &= vbNewLine & ")" & vbNewLine
                End If
            Next

            ' Closes Filter and adds the comma that separates the filtered set from the TopCount
            ' count.
            If Not _AllConditionsUnlimited Then
                _SearchMdx &= ")" & vbNewLine
                _SearchMdx &= "," & vbNewLine
            End If
            ' The count is the value worked out at the start, for example 25 for MaxCount values
            ' 10, 0 and 25.
            _SearchMdx &= _TopCount.ToString & vbNewLine
            _SearchMdx &= ")" & vbNewLine

            'dimension properties of the level
            If _HasPropertyConditions AndAlso myStartLevel.LevelProperties.Count > 0 Then
                _PropertyString = ""
                For _SearchCondition = 0 To myStartLevel.LevelProperties.Count - 1
                    ' A separator goes before every name except the first, so properties Color and
                    ' Size on level [P].[C] give [P].[C].[Color], then [P].[C].[Size] on the next
                    ' line.
                    If _PropertyString <> "" Then
                        _PropertyString &= "," & vbNewLine
                    End If
                    ' Each property is addressed as the level's unique name followed by its name
                    ' in brackets, taken as it stands.
                    _PropertyString = _PropertyString & myStartLevel.UniqueName & ".[" & myStartLevel.LevelProperties(_SearchCondition).Name & "]"
                Next

                If _PropertyString <> "" Then
                    _SearchMdx &= "DIMENSION PROPERTIES" & vbNewLine
                    _SearchMdx &= _PropertyString & vbNewLine
                End If
            End If

            ' ON AXIS(0) follows either the TopCount or the DIMENSION PROPERTIES list, putting the
            ' found members on the first axis.
            _SearchMdx &= "ON AXIS(0)" & vbNewLine
            _SearchMdx &= "FROM" & vbNewLine
            _SearchMdx &= _CubeName & vbNewLine

        Catch ex As Exception
            ' Any failure while building, such as a level without a Cube or Hierarchy, discards
            ' the partial text so the caller gets no half-built query.
            _SearchMdx = String.Empty
        End Try

        Return _SearchMdx
    End Function

    ''' <summary>Doubles the quotes of a value that goes into an MDX string literal.</summary>
    Private Shared Function EscapeMdxString(ByVal value As String) As String
        ' Replace doubles each double quote, so a"b becomes a""b and the value cannot end the
        ' quoted MDX literal early.
        Return Replace(value, """", """""")
    End Function

End Class
End Namespace
