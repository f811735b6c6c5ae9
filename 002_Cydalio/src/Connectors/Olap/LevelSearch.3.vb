' Left out of the build: LevelSearch's member-search MDX written against another search API (names that exist nowhere); nothing calls it; see README.
Namespace Connectors.Olap
Partial Public Class LevelSearch

    ''' <summary>
    ''' טקסט המורה על רמה זו
    ''' </summary>
    Public Overloads Shared Function SearchMdx(ByVal myStartMember As Member, ByVal SearchConditions As SearchConditions) As String
        ' The MDX text is built by appending to j in one pass; it is returned as is, or as an
        ' empty string if any step throws.
        Dim j As String
        Dim fValuesExists As Boolean

        j = String.Empty
        fValuesExists = False
        Try
            Dim MyElement As Integer
            Dim oMember As MemberPropertySearchCondition
            Dim ValueExists As Boolean
            Dim ValuesList As String
            Dim fUnlimited As Boolean
            Dim i As Integer
            Dim Resolution As Integer
            Dim CubeName As String

            ' Resolution ends up as the largest positive Resolution among the conditions, and it
            ' becomes the TopCount count. For example, resolutions 0, 50 and 20 give 50.
            Resolution = 0
            For i = 0 To SearchConditions.Count - 1
                ValueExists = SearchConditions(i).Resolution > 0 AndAlso SearchConditions(i).Resolution > Resolution
                If ValueExists Then
                    Resolution = SearchConditions(i).Resolution
                End If
            Next

            ' If no condition sets a positive Resolution, including when SearchConditions is
            ' empty, this fixed large count is used as the TopCount limit instead.
            ValueExists = Resolution = 0
            If ValueExists Then
                Resolution = 2147483646
            End If

            ' fUnlimited stays True only if every condition is Unlimited and none has included
            ' values. In that case the children set is passed to TopCount with no Filter around
            ' it. An empty SearchConditions also leaves it True.
            fUnlimited = True
            For i = 0 To SearchConditions.Count - 1
                ValueExists = Not (SearchConditions(i).ConditionType = SearchConditionTypeEnum.Unlimited) OrElse (SearchConditions(i).HasValues AndAlso SearchConditions(i).IncludeValues)
                If ValueExists Then
                    fUnlimited = False
                    Exit For
                End If
            Next

            ' The trimmed cube name is emitted after FROM at the end of the query.
            CubeName = Trim(myStartMember.Cube.Name)

            j = ""
            j &= "SELECT" & vbCrLf
            j &= "TopCount" & vbCrLf
            j &= "(" & vbCrLf

            ' Filter is opened here only when some predicate will follow. Its closing parenthesis
            ' and the comma before the count are added after the condition loop under the same
            ' test.
            ValueExists = Not fUnlimited
            If ValueExists Then
                j &= "Filter" & vbCrLf & "(" & vbCrLf
            End If

            ' The searched set is the start member's children. The trailing comma and line break
            ' are what the value loop tests with EndsWith to tell whether any predicate has been
            ' written yet.
            j &= myStartMember.Name & ".CHILDREN"
            j &= "," & vbCrLf

            ' Each non-Unlimited condition writes its connective and then a parenthesised
            ' predicate. Any included values go inside the same parentheses. For example, Equal on
            ' Name "Red" with operator None, then StartsWith on Code "AB" with And, yields
            ' (Dim.CurrentMember.Name="Red") AND (Left(Dim.CurrentMember.Code, 2) = "AB") inside
            ' Filter.
            For i = 0 To SearchConditions.Count - 1
                ValueExists = Not (SearchConditions(i).ConditionType = SearchConditionTypeEnum.Unlimited)
                If ValueExists Then
                    ' The connective is written before the condition's own parenthesis, so it
                    ' joins it to whatever was written earlier. None writes no connective.
                    Select Case SearchConditions(i).SeachType
                        Case SearchOperatorTypeEnum.None

                        Case SearchOperatorTypeEnum.And
                            j &= "AND" & vbCrLf
                        Case SearchOperatorTypeEnum.OR
                            j &= "OR" & vbCrLf
                        Case SearchOperatorTypeEnum.AndNot
                            j &= "AND NOT" & vbCrLf
                        Case SearchOperatorTypeEnum.OrNot
                            j &= "OR NOT" & vbCrLf
                    End Select

                    j &= vbCrLf & "(" & vbCrLf

                    ' Condition-level predicates read the property as
                    ' Dimension.CurrentMember.PropertyName. The value is always emitted as a
                    ' double-quoted literal with embedded quotes doubled, so a"b becomes "a""b".
                    Select Case SearchConditions(i).ConditionType
                        Case SearchConditionTypeEnum.Equal
                            j &= myStartMember.Dimension.Name
                            j &= ".CurrentMember."
                            j &= SearchConditions(i).PropertyName & "="
                            j &= """" & Replace(SearchConditions(i).SearchValue, """", """""") & """"

                        ' StartsWith compares the left part of the property, cut to the search
                        ' value's length, with the value. For example, the value "AB" gives
                        ' Left(..., 2) = "AB".
                        Case SearchConditionTypeEnum.StartsWith
                            j &= "Left" & vbCrLf
                            j &= "(" & vbCrLf
                            j &= myStartMember.Dimension.Name
                            j &= ".CurrentMember."
                            j &= SearchConditions(i).PropertyName
                            j &= ", " & vbCrLf
                            j &= Len(SearchConditions(i).SearchValue).ToString & vbCrLf
                            j &= ")" & vbCrLf
                            j &= "=" & vbCrLf
                            j &= """" & Replace(SearchConditions(i).SearchValue, """", """""") & """" & vbCrLf

                        ' EndsWith works the same way as StartsWith but takes the rightmost
                        ' characters of the property.
                        Case SearchConditionTypeEnum.EndsWith
                            j &= "Right" & vbCrLf
                            j &= "(" & vbCrLf
                            j &= myStartMember.Dimension.Name
                            j &= ".CurrentMember."
                            j &= SearchConditions(i).PropertyName
                            j &= ", " & vbCrLf
                            j &= Len(SearchConditions(i).SearchValue).ToString & vbCrLf
                            j &= ")" & vbCrLf
                            j &= "=" & vbCrLf
                            j &= """" & Replace(SearchConditions(i).SearchValue, """", """""") & """" & vbCrLf

                        ' Like is a substring test: InStr must return a position greater than
                        ' zero.
                        Case SearchConditionTypeEnum.Like
                            j &= "InStr" & vbCrLf & "(" & vbCrLf
                            j &= myStartMember.Dimension.Name
                            j &= ".CurrentMember."
                            j &= SearchConditions(i).PropertyName
                            j &= ", " & vbCrLf
                            j &= """" & Replace(SearchConditions(i).SearchValue, """", """""") & """" & vbCrLf
                            j &= ")" & vbCrLf
                            j &= "> 0" & vbCrLf

                        ' The ordering comparisons also compare against the quoted literal, as
                        ' Equal does.
                        Case SearchConditionTypeEnum.LessThan
                            j &= myStartMember.Dimension.Name
                            j &= ".CurrentMember."
                            j &= SearchConditions(i).PropertyName & "<"
                            j &= """" & Replace(SearchConditions(i).SearchValue, """", """""") & """"

                        Case SearchConditionTypeEnum.LessThanOrEqual
                            j &= myStartMember.Dimension.Name
                            j &= ".CurrentMember."
                            j &= SearchConditions(i).PropertyName & "<="
                            j &= """" & Replace(SearchConditions(i).SearchValue, """", """""") & """"

                        Case SearchConditionTypeEnum.GreaterThan
                            j &= myStartMember.Dimension.Name
                            j &= ".CurrentMember."
                            j &= SearchConditions(i).PropertyName & ">"
                            j &= """" & Replace(SearchConditions(i).SearchValue, """", """""") & """"

                    End Select
                End If

                ' Member-property values are only written when the condition both has values and
                ' is set to include them. This also applies to Unlimited conditions, which write
                ' no predicate of their own.
                ValueExists = SearchConditions(i).HasValues AndAlso SearchConditions(i).IncludeValues
                If ValueExists Then
                    fValuesExists = True

                    ' Each value item refers to a member property by name through
                    ' Properties("name") on the dimension's current member, not by direct property
                    ' access.
                    For MyElement = 0 To SearchConditions(i).Values.Count - 1
                        oMember = SearchConditions(i).Values(MyElement)

                        ' The test is True when nothing has been written since the set's comma,
                        ' which means this item is the first predicate in the Filter. Then None,
                        ' And and Or write no connective, and AndNot and OrNot write only NOT.
                        ' Otherwise None falls back to AND.
                        ValueExists = j.EndsWith("," & vbCrLf)
                        ' Unlike the condition-level connective, this one is written with no
                        ' parenthesis after it, so the value predicates are chained directly.
                        Select Case oMember.SeachType
                            Case SearchOperatorTypeEnum.None
                                j &= If(ValueExists, "", "AND" & vbCrLf)
                            Case SearchOperatorTypeEnum.And
                                j &= If(ValueExists, "", "AND" & vbCrLf)
                            Case SearchOperatorTypeEnum.OR
                                j &= If(ValueExists, "", "OR" & vbCrLf)
                            Case SearchOperatorTypeEnum.AndNot
                                j &= If(ValueExists, "NOT", "AND NOT") & vbCrLf
                            Case SearchOperatorTypeEnum.OrNot
                                j &= If(ValueExists, "NOT", "OR NOT") & vbCrLf
                        End Select

                        ' The value cases mirror the condition cases, with the property reached
                        ' through Properties and the same quote doubling on the value.
                        Select Case oMember.ConditionType
                            Case SearchConditionTypeEnum.Equal
                                j &= myStartMember.Dimension.Name
                                j &= ".CurrentMember.Properties"
                                j &= "("
                                j &= """" & oMember.MemberPropertyName & """"
                                j &= ")"
                                j &= "="
                                j &= """" & Replace(oMember.SearchValue, """", """""") & """" & vbCrLf

                            Case SearchConditionTypeEnum.StartsWith
                                j &= "Left" & vbCrLf
                                j &= "(" & vbCrLf
                                j &= myStartMember.Dimension.Name
                                j &= ".CurrentMember.Properties"
                                j &= "("
                                j &= """" & oMember.MemberPropertyName & """"
                                j &= ")"
                                j &= ","
                                j &= Len(oMember.SearchValue).ToString & vbCrLf
                                j &= ")" & vbCrLf
                                j &= "=" & vbCrLf
                                j &= """" & Replace(oMember.SearchValue, """", """""") & """" & vbCrLf

                            Case SearchConditionTypeEnum.EndsWith
                                j &= "Right" & vbCrLf
                                j &= "(" & vbCrLf
                                j &= myStartMember.Dimension.Name
                                j &= ".CurrentMember.Properties"
                                j &= "("
                                j &= """" & oMember.MemberPropertyName & """"
                                j &= ")"
                                j &= ","
                                j &= Len(oMember.SearchValue).ToString & vbCrLf
                                j &= ")" & vbCrLf
                                j &= "=" & vbCrLf
                                j &= """" & Replace(oMember.SearchValue, """", """""") & """" & vbCrLf

                            ' Here the search value is trimmed before quoting, unlike every other
                            ' case and unlike the condition-level Like.
                            Case SearchConditionTypeEnum.Like
                                j &= "InStr" & vbCrLf
                                j &= "(" & vbCrLf
                                j &= myStartMember.Dimension.Name
                                j &= ".CurrentMember.Properties"
                                j &= "("
                                j &= """" & oMember.MemberPropertyName & """"
                                j &= ")"
                                j &= ","
                                j &= """" & Replace(oMember.SearchValue.Trim(), """", """""") & """" & vbCrLf
                                j &= ")" & vbCrLf
                                j &= "> 0" & vbCrLf

                            Case SearchConditionTypeEnum.LessThan
                                j &= myStartMember.Dimension.Name
                                j &= ".CurrentMember.Properties"
                                j &= "("
                                j &= """" & oMember.MemberPropertyName & """"
                                j &= ")"
                                j &= "<"
                                j &= """" & Replace(oMember.SearchValue, """", """""") & """" & vbCrLf

                            Case SearchConditionTypeEnum.LessThanOrEqual
                                j &= myStartMember.Dimension.Name
                                j &= ".CurrentMember.Properties"
                                j &= "("
                                j &= """" & oMember.MemberPropertyName & """"
                                j &= ")"
                                j &= "<="
                                j &= """" & Replace(oMember.SearchValue, """", """""") & """" & vbCrLf

                            Case SearchConditionTypeEnum.GreaterThan
                                j &= myStartMember.Dimension.Name
                                j &= ".CurrentMember.Properties"
                                j &= "("
                                j &= """" & oMember.MemberPropertyName & """"
                                j &= ")"
                                j &= ">"
                                j &= """" & Replace(oMember.SearchValue, """", """""") & """" & vbCrLf

                        End Select
                    Next
                End If

                ' This closes the parenthesis opened for the condition. It uses the same Unlimited
                ' test, so opening and closing stay paired. Values of an Unlimited condition are
                ' left unparenthesised.
                ValueExists = Not (SearchConditions(i).ConditionType = SearchConditionTypeEnum.Unlimited)
                If ValueExists Then
                    j &= vbCrLf & ")" & vbCrLf
                End If
            Next

            ' This closes Filter and adds the comma that separates the set from TopCount's count
            ' argument.
            ValueExists = Not fUnlimited
            If ValueExists Then
                j &= ")" & vbCrLf
                j &= "," & vbCrLf
            End If

            ' The count computed at the start closes the TopCount call.
            j &= Resolution.ToString & vbCrLf
            j &= ")" & vbCrLf

            ' When the start member has member properties, they are requested as DIMENSION
            ' PROPERTIES, each written as StartMember.Name.[PropertyName].
            ValueExists = myStartMember.MemberProperties IsNot Nothing AndAlso myStartMember.MemberProperties.Count > 0
            If ValueExists Then
                ValuesList = ""
                For i = 0 To myStartMember.MemberProperties.Count - 1
                    ' A comma separator goes before every entry except the first. For example,
                    ' properties Color and Size give M.[Color], then M.[Size] on the next line.
                    ValueExists = ValuesList <> ""
                    If ValueExists Then
                        ValuesList &= "," & vbCrLf
                    End If
                    ValuesList &= myStartMember.Name & ".[" & myStartMember.MemberProperties(i).Name & "]"
                Next

                ' The clause is written only when the list is non-empty, so an empty
                ' MemberProperties collection adds nothing.
                ValueExists = ValuesList <> ""
                If ValueExists Then
                    j &= "DIMENSION PROPERTIES" & vbCrLf
                    j &= ValuesList & vbCrLf
                End If
            End If

            ' The TopCount set goes on axis 0 and is queried from the trimmed cube name.
            j &= "ON AXIS(0)" & vbCrLf
            j &= "FROM" & vbCrLf
            j &= CubeName & vbCrLf
        Catch ex As Exception
            ' Any exception, such as a missing member, dimension or cube, is swallowed, and the
            ' caller receives an empty string instead of a partial query.
            j = String.Empty
        End Try

        Return j
    End Function

End Class
End Namespace
