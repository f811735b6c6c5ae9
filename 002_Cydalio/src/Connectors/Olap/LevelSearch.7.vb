' Left out of the build: LevelSearch's member-search MDX written against another search API (names that exist nowhere); nothing calls it; see README.
Imports Cydalio.Common
Imports System.Reflection.Emit
Imports Cydalio.Connectors.SqlServer

Namespace Connectors.Olap
Partial Public Class LevelSearch

#Region "Private Methods"

#Region "Mdx creation methods"

#Region " CreateMdx "

    ''' <summary>
    ''' Builds one MDX set expression that searches a level's members. The first condition picks the
    ''' outer function: Head for First, Tail for Last, otherwise TopCount. Any filtering conditions
    ''' are wrapped in Filter around the searched set. The largest GroupCount becomes the count
    ''' argument. If the caller asks and some property condition was written, a DIMENSION PROPERTIES
    ''' clause is appended. The start member and the conditions are passed as Object and read
    ''' late-bound, so a wrong runtime type raises an exception inside the Try.
    ''' </summary>
    Private Shared Function CreateMdx(ByVal MyStartMember As Object, ByVal MySearchConditions As Object, _
         ByVal MyInnerMdx As Object, ByVal MyIncludeDimProp As Boolean) As String

        Dim myMdx As String = String.Empty
        ' Starts at 0 and ends as the largest GroupCount among the conditions. It is written as
        ' the last argument of Head, Tail or TopCount.
        Dim myCount As Integer
        Dim lstMem As MemberPropertySearchCondition

        Dim hasEqualCondition As Boolean
        Dim hasPositiveRelattiveCondition As Boolean
        Dim hasPropertyConditions As Boolean = False
        ' True only while every condition scanned so far is Unlimited. When it stays True, no
        ' Filter wrapper and no condition parentheses are written.
        Dim existPointer As Boolean = True

        Try
            ' A list that is not a List(Of SearchCondition) throws InvalidCastException at the
            ' first CType. An empty list throws at the index 0 lookup below. In both cases the
            ' Catch returns myMdx while it is still String.Empty.
            If IsNotNull(MySearchConditions) Then

                ' Takes the maximum rather than the sum. For example, GroupCounts of 10, 25 and 5
                ' give 25.
                For Each sc As SearchCondition In CType(MySearchConditions, List(Of SearchCondition))
                    If sc.GroupCount > myCount Then myCount = sc.GroupCount
                Next
                ' If no condition has a positive GroupCount, the count falls back to 2147483646.
                ' TopCount then effectively keeps every member that passes the filter.
                If myCount = 0 Then myCount = Integer.MaxValue - 1
                existPointer = True
                ' The scan stops at the first condition that is not Unlimited. So existPointer
                ' ends True only when all conditions are Unlimited.
                For Each sc As SearchCondition In CType(MySearchConditions, List(Of SearchCondition))
                    If sc.ConditionType = SearchConditionTypeEnum.Unlimited Then
                        Continue For
                    Else
                        existPointer = False
                        Exit For
                    End If

                Next

                hasEqualCondition = False
                ' Only the first condition chooses the mode. First or Last switches to Head or
                ' Tail, where later conditions are never written, because the loop below exits
                ' after the first condition.
                Select Case CType(MySearchConditions, List(Of SearchCondition))(0).ConditionType
                    Case SearchConditionTypeEnum.First, SearchConditionTypeEnum.Last
                        hasEqualCondition = True
                End Select

                Dim startMem As String = MyStartMember.LevelIdentifier

                If hasEqualCondition Then
                    ' Last maps to Tail and First maps to Head. Both are opened here and closed by
                    ' the single ")" written after the count.
                    If CType(MySearchConditions, List(Of SearchCondition))(0).ConditionType = SearchConditionTypeEnum.Last Then
                        myMdx += "Tail" & vbNewLine
                        myMdx += "(" & vbNewLine
                    Else
                        myMdx += "Head" & vbNewLine
                        myMdx += "(" & vbNewLine
                    End If
                Else
                    myMdx += "TopCount" & vbNewLine
                    myMdx += "(" & vbNewLine
                End If

                ' In TopCount mode a Filter is wanted whenever some condition is limiting. In Head
                ' or Tail mode a Filter is added only if the first condition carries a non-empty
                ' list of member property conditions.
                hasPositiveRelattiveCondition = True

                If hasEqualCondition Then
                    hasPositiveRelattiveCondition = False
                    If TypeOf CType(MySearchConditions, List(Of SearchCondition))(0) Is MemberSearchConditionBase AndAlso _
                    CType(CType(MySearchConditions, List(Of SearchCondition))(0), MemberSearchConditionBase).MemberPropertySearchConditions IsNot Nothing AndAlso _
                    CType(CType(MySearchConditions, List(Of SearchCondition))(0), MemberSearchConditionBase).MemberPropertySearchConditions.Count > 0 Then
                        hasPositiveRelattiveCondition = True
                    End If
                End If


                ' The same test at the close of the loop writes the matching ")". The two checks
                ' must stay identical, or the parentheses will not balance.
                If hasPositiveRelattiveCondition AndAlso Not existPointer Then
                    myMdx += "Filter" & vbNewLine
                    myMdx += "(" & vbNewLine
                End If

                ' With no inner MDX, the set searched is the children of the start member's
                ' LevelIdentifier. Otherwise the caller's MDX is inserted verbatim as the set.
                If IsNull(MyInnerMdx) Then
                    myMdx += MyStartMember.LevelIdentifier & ".CHILDREN"
                Else
                    myMdx += MyInnerMdx
                End If

                ' This comma separates the set from the Filter condition. When no Filter is open,
                ' it separates the set from the count instead.
                myMdx += "," & vbNewLine

                For Each sc As SearchCondition In CType(MySearchConditions, List(Of SearchCondition))

                    If Not sc.ConditionType = SearchConditionTypeEnum.Unlimited Then
                        Select Case sc.OperatorType
                            ' First writes no keyword because it marks the condition that opens
                            ' the expression. Later conditions are joined with AND, OR, AND NOT or
                            ' OR NOT.
                            Case Is = SearchOperatorTypeEnum.First
                            Case Is = SearchOperatorTypeEnum.And
                                myMdx += "AND" & vbNewLine
                            Case Is = SearchOperatorTypeEnum.Or
                                myMdx += "OR" & vbNewLine
                            Case Is = SearchOperatorTypeEnum.AndNot
                                myMdx += "AND NOT" & vbNewLine
                            Case Is = SearchOperatorTypeEnum.OrNot
                                myMdx += "OR NOT" & vbNewLine
                        End Select
                        ' In Head or Tail mode only the property conditions of this first
                        ' condition become the Filter expression. The member comparison built from
                        ' PropertieName and PropertieValue is not written.
                        If hasEqualCondition Then
                            If TypeOf sc Is MemberSearchConditionBase AndAlso _
                                CType(sc, MemberSearchConditionBase).MemberPropertySearchConditions IsNot Nothing Then
                                Dim expr As String = String.Empty
                                For Each lstMem In CType(sc, MemberSearchConditionBase).MemberPropertySearchConditions
                                    Select Case lstMem.OperatorType
                                        Case Is = SearchOperatorTypeEnum.First
                                        Case Is = SearchOperatorTypeEnum.And
                                            expr += "AND" & vbNewLine
                                        Case Is = SearchOperatorTypeEnum.Or
                                            expr += "OR" & vbNewLine
                                        Case Is = SearchOperatorTypeEnum.AndNot
                                            expr += "AND NOT" & vbNewLine
                                        Case Is = SearchOperatorTypeEnum.OrNot
                                            expr += "OR NOT" & vbNewLine
                                    End Select
                                    Select Case lstMem.ConditionType
                                        Case SearchConditionTypeEnum.Equal
                                            ' Property conditions read values through
                                            ' Properties("name"), with the name passed through
                                            ' QuoteMdxString. This differs from the member
                                            ' comparisons below, which append PropertieName
                                            ' unquoted after CurrentMember.
                                            expr += MyStartMember.LevelIdentifier
                                            expr += ".CurrentMember.Properties"
                                            expr += "("
                                            expr += QuoteMdxString(lstMem.PropertieName)
                                            expr += ")"
                                            expr += "="
                                            expr += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                        Case SearchConditionTypeEnum.Left
                                            expr += "Left" & vbNewLine
                                            expr += "(" & vbNewLine
                                            expr += MyStartMember.LevelIdentifier
                                            expr += ".CurrentMember.Properties"
                                            expr += "("
                                            expr += QuoteMdxString(lstMem.PropertieName)
                                            expr += ")"
                                            expr += ","
                                            ' The value's length sets how many characters are
                                            ' compared. For example, a PropertieValue of "Lon" on
                                            ' property "City" yields
                                            ' Left(<level>.CurrentMember.Properties("City"),3) =
                                            ' "Lon".
                                            expr += Len(lstMem.PropertieValue).ToString & vbNewLine
                                            expr += ")" & vbNewLine
                                            expr += "=" & vbNewLine
                                            expr += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                        Case SearchConditionTypeEnum.Right
                                            expr += "Right" & vbNewLine
                                            expr += "(" & vbNewLine
                                            expr += MyStartMember.LevelIdentifier
                                            expr += ".CurrentMember.Properties"
                                            expr += "("
                                            expr += QuoteMdxString(lstMem.PropertieName)
                                            expr += ")"
                                            expr += ","
                                            expr += Len(lstMem.PropertieValue).ToString & vbNewLine
                                            expr += ")" & vbNewLine
                                            expr += "=" & vbNewLine
                                            expr += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                        Case SearchConditionTypeEnum.Contains
                                            ' InStr returns the 1-based position of the value
                                            ' inside the property text, so "> 0" keeps members
                                            ' whose property contains it anywhere.
                                            expr += "InStr" & vbNewLine
                                            expr += "(" & vbNewLine
                                            expr += MyStartMember.LevelIdentifier
                                            expr += ".CurrentMember.Properties"
                                            expr += "("
                                            expr += QuoteMdxString(lstMem.PropertieName)
                                            expr += ")"
                                            expr += ","
                                            expr += QuoteMdxString(lstMem.PropertieValue) & vbNewLine
                                            expr += ")" & vbNewLine
                                            expr += "> 0" & vbNewLine

                                        Case SearchConditionTypeEnum.LessThan
                                            expr += MyStartMember.LevelIdentifier
                                            expr += ".CurrentMember.Properties"
                                            expr += "("
                                            expr += QuoteMdxString(lstMem.PropertieName)
                                            expr += ")"
                                            expr += "<"
                                            expr += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                        Case SearchConditionTypeEnum.LessOrEqualTo
                                            expr += MyStartMember.LevelIdentifier
                                            expr += ".CurrentMember.Properties"
                                            expr += "("
                                            expr += QuoteMdxString(lstMem.PropertieName)
                                            expr += ")"
                                            expr += "<="
                                            expr += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                        Case SearchConditionTypeEnum.GreaterThan
                                            expr += MyStartMember.LevelIdentifier
                                            expr += ".CurrentMember.Properties"
                                            expr += "("
                                            expr += QuoteMdxString(lstMem.PropertieName)
                                            expr += ")"
                                            expr += ">"
                                            expr += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                    End Select
                                Next
                                ' The joined property expression is wrapped in one pair of
                                ' parentheses, so its AND/OR chain stays grouped as the single
                                ' Filter condition.
                                If Not IsNull(expr) Then
                                    myMdx += "("
                                    myMdx += expr
                                    myMdx += ")"
                                End If
                            End If
                            ' Leaves the loop after the first non-Unlimited condition. Head or
                            ' Tail therefore filters on that one condition only.
                            Exit For
                        Else
                            ' In TopCount mode each limiting condition gets its own parenthesised
                            ' group. The group is closed after its property conditions are
                            ' appended, so those share the group.
                            myMdx += vbNewLine & "(" & vbNewLine
                            Select Case sc.ConditionType
                                Case SearchConditionTypeEnum.Equal

                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember."
                                    ' PropertieName is appended as written, so it must already be
                                    ' valid MDX after "CurrentMember.". For example, Name = "Lon"
                                    ' produces <level>.CurrentMember.Name="Lon".
                                    myMdx += CType(sc, MemberSearchConditionBase).PropertieName & "="
                                    myMdx += QuoteMdxString(CType(sc, MemberSearchConditionBase).PropertieValue)

                                Case SearchConditionTypeEnum.Left
                                    myMdx += "Left" & vbNewLine
                                    myMdx += "(" & vbNewLine
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember."
                                    myMdx += CType(sc, MemberSearchConditionBase).PropertieName
                                    myMdx += ", " & vbNewLine
                                    ' As in the property version, the value's length sets the
                                    ' prefix compared. A value "Ab" gives
                                    ' Left(<level>.CurrentMember.<name>, 2) = "Ab".
                                    myMdx += Len(CType(sc, MemberSearchConditionBase).PropertieValue).ToString & vbNewLine
                                    myMdx += ")" & vbNewLine
                                    myMdx += "=" & vbNewLine
                                    myMdx += QuoteMdxString(CType(sc, MemberSearchConditionBase).PropertieValue) & vbNewLine

                                Case SearchConditionTypeEnum.Right
                                    myMdx += "Right" & vbNewLine
                                    myMdx += "(" & vbNewLine
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember."
                                    myMdx += CType(sc, MemberSearchConditionBase).PropertieName
                                    myMdx += ", " & vbNewLine
                                    myMdx += Len(CType(sc, MemberSearchConditionBase).PropertieValue).ToString & vbNewLine
                                    myMdx += ")" & vbNewLine
                                    myMdx += "=" & vbNewLine
                                    myMdx += QuoteMdxString(CType(sc, MemberSearchConditionBase).PropertieValue) & vbNewLine

                                Case SearchConditionTypeEnum.Contains
                                    myMdx += "InStr" & vbNewLine
                                    myMdx += "(" & vbNewLine
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember."
                                    myMdx += CType(sc, MemberSearchConditionBase).PropertieName
                                    myMdx += ", " & vbNewLine
                                    myMdx += QuoteMdxString(CType(sc, MemberSearchConditionBase).PropertieValue) & vbNewLine
                                    myMdx += ")" & vbNewLine
                                    myMdx += "> 0" & vbNewLine

                                Case SearchConditionTypeEnum.LessThan
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember."
                                    myMdx += CType(sc, MemberSearchConditionBase).PropertieName & "<"
                                    myMdx += QuoteMdxString(CType(sc, MemberSearchConditionBase).PropertieValue)

                                Case SearchConditionTypeEnum.LessOrEqualTo
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember."
                                    myMdx += CType(sc, MemberSearchConditionBase).PropertieName & "<="
                                    myMdx += QuoteMdxString(CType(sc, MemberSearchConditionBase).PropertieValue)

                                Case SearchConditionTypeEnum.GreaterThan
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember."
                                    myMdx += CType(sc, MemberSearchConditionBase).PropertieName & ">"
                                    myMdx += QuoteMdxString(CType(sc, MemberSearchConditionBase).PropertieValue)

                            End Select
                        End If
                    End If
                    ' Runs only in TopCount mode and for every condition, Unlimited ones included.
                    ' Setting hasPropertyConditions here is what later allows the DIMENSION
                    ' PROPERTIES clause.
                    If TypeOf sc Is MemberSearchConditionBase AndAlso _
                        CType(sc, MemberSearchConditionBase).MemberPropertySearchConditions IsNot Nothing AndAlso Not hasEqualCondition Then
                        hasPropertyConditions = True
                        For Each lstMem In CType(sc, MemberSearchConditionBase).MemberPropertySearchConditions
                            Select Case lstMem.OperatorType
                                ' Unlike the outer loops, First writes AND here. A property
                                ' condition always follows the member comparison of its own
                                ' condition, so it needs a joining keyword.
                                Case Is = SearchOperatorTypeEnum.First
                                    myMdx += "AND" & vbNewLine
                                Case Is = SearchOperatorTypeEnum.And
                                    myMdx += "AND" & vbNewLine
                                Case Is = SearchOperatorTypeEnum.Or
                                    myMdx += "OR" & vbNewLine
                                Case Is = SearchOperatorTypeEnum.AndNot
                                    myMdx += "AND NOT" & vbNewLine
                                Case Is = SearchOperatorTypeEnum.OrNot
                                    myMdx += "OR NOT" & vbNewLine
                            End Select
                            Select Case lstMem.ConditionType
                                Case SearchConditionTypeEnum.Equal
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember.Properties"
                                    myMdx += "("
                                    myMdx += QuoteMdxString(lstMem.PropertieName)
                                    myMdx += ")"
                                    myMdx += "="
                                    myMdx += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                Case SearchConditionTypeEnum.Left
                                    myMdx += "Left" & vbNewLine
                                    myMdx += "(" & vbNewLine
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember.Properties"
                                    myMdx += "("
                                    myMdx += QuoteMdxString(lstMem.PropertieName)
                                    myMdx += ")"
                                    myMdx += ","
                                    myMdx += Len(lstMem.PropertieValue).ToString & vbNewLine
                                    myMdx += ")" & vbNewLine
                                    myMdx += "=" & vbNewLine
                                    myMdx += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                Case SearchConditionTypeEnum.Right
                                    myMdx += "Right" & vbNewLine
                                    myMdx += "(" & vbNewLine
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember.Properties"
                                    myMdx += "("
                                    myMdx += QuoteMdxString(lstMem.PropertieName)
                                    myMdx += ")"
                                    myMdx += ","
                                    myMdx += Len(lstMem.PropertieValue).ToString & vbNewLine
                                    myMdx += ")" & vbNewLine
                                    myMdx += "=" & vbNewLine
                                    myMdx += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                Case SearchConditionTypeEnum.Contains
                                    myMdx += "InStr" & vbNewLine
                                    myMdx += "(" & vbNewLine
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember.Properties"
                                    myMdx += "("
                                    myMdx += QuoteMdxString(lstMem.PropertieName)
                                    myMdx += ")"
                                    myMdx += ","
                                    myMdx += QuoteMdxString(lstMem.PropertieValue) & vbNewLine
                                    myMdx += ")" & vbNewLine
                                    myMdx += "> 0" & vbNewLine

                                Case SearchConditionTypeEnum.LessThan
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember.Properties"
                                    myMdx += "("
                                    myMdx += QuoteMdxString(lstMem.PropertieName)
                                    myMdx += ")"
                                    myMdx += "<"
                                    myMdx += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                Case SearchConditionTypeEnum.LessOrEqualTo
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember.Properties"
                                    myMdx += "("
                                    myMdx += QuoteMdxString(lstMem.PropertieName)
                                    myMdx += ")"
                                    myMdx += "<="
                                    myMdx += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                                Case SearchConditionTypeEnum.GreaterThan
                                    myMdx += MyStartMember.LevelIdentifier
                                    myMdx += ".CurrentMember.Properties"
                                    myMdx += "("
                                    myMdx += QuoteMdxString(lstMem.PropertieName)
                                    myMdx += ")"
                                    myMdx += ">"
                                    myMdx += QuoteMdxString(lstMem.PropertieValue) & vbNewLine

                            End Select
                        Next
                    End If
                    If hasEqualCondition Then Exit For
                    If Not sc.ConditionType = SearchConditionTypeEnum.Unlimited Then
                        ' Closes the group opened for this limiting condition. Unlimited
                        ' conditions open no group, so none is closed for them.
                        myMdx += vbNewLine + ")" & vbNewLine
                    End If

                Next

                If hasPositiveRelattiveCondition AndAlso Not existPointer Then
                    myMdx += ")" & vbNewLine
                End If

                ' Decides whether a comma separates the Filter from the count. Without a Filter,
                ' the comma written after the set already separates the set from the count.
                If hasEqualCondition Then
                    If hasPositiveRelattiveCondition Then myMdx += "," & vbNewLine
                ElseIf Not existPointer Then
                    myMdx += "," & vbNewLine
                End If

                ' For example, with one limiting condition of GroupCount 25 the result reads
                ' TopCount(Filter(<set>, (<condition>)), 25).
                myMdx += myCount.ToString + vbNewLine

                myMdx += ")" & vbNewLine

                ' If the start member is not a Level, TryCast yields Nothing and the next line
                ' throws. The Catch then returns the MDX built so far, without the DIMENSION
                ' PROPERTIES clause.
                Dim mem As Level = TryCast(MyStartMember, Level)
                mem = mem.ParentDimension

                'PROP DEL NOMBRE DE LOS MUESTRAM EN MDX
                If MyIncludeDimProp AndAlso hasPropertyConditions AndAlso mem.LevelProperties IsNot Nothing _
                    AndAlso mem.LevelProperties.Count > 0 Then
                    Dim dimProps As String = String.Empty
                    Dim dimProp As LevelProperty
                    For Each dimProp In mem.LevelProperties
                        If Not IsNull(dimProps) Then dimProps = dimProps + "," & vbNewLine
                        ' Each property is written as the parent's LevelIdentifier followed by the
                        ' bracketed property name, such as <level>.[Population]. Entries are
                        ' separated by a comma and a new line.
                        dimProps = String.Concat(dimProps, mem.LevelIdentifier, ".[", dimProp.PropertyName, "]")
                    Next

                    ' The clause follows the closing ")" of Head, Tail or TopCount, so it trails
                    ' the whole set expression.
                    If Not IsNull(dimProps) Then myMdx += "DIMENSION PROPERTIES" & vbNewLine & dimProps & vbNewLine

                End If

            End If

        Catch ex As Exception

        End Try

        ' On success this is the complete expression. After any exception it is whatever text had
        ' been appended before the failure.
        Return myMdx

    End Function

    ''' <summary>
    ''' Makes any value an MDX string literal by wrapping it in double quotes and doubling each
    ''' embedded quote. For example, ab"c becomes "ab""c". Convert.ToString turns Nothing into
    ''' String.Empty, so a null value yields "".
    ''' </summary>
    Private Shared Function QuoteMdxString(ByVal value As Object) As String
        Return """" & Convert.ToString(value).Replace("""", """""") & """"
    End Function
#End Region

#End Region

#End Region

End Class
End Namespace
