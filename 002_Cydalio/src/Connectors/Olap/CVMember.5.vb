' Left out of the build: private MDX helpers of CVMember written for another design of the class (names that exist nowhere); nothing calls them; see README.
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Namespace Connectors.Olap

    Partial Public Class CVMember
        Inherits BaseObject

        ''' <summary>
        ''' Builds an MDX set expression for MyMember's hierarchy by walking this member's parent
        ''' chain. The list from GetParents is folded from its last item toward its first, and each
        ''' parent wraps the text built so far according to its own FunctionalOption. The result is
        ''' then wrapped once more according to this member's mvarMemberOption. Without a parent,
        ''' the hierarchy's ALLMEMBERS form is used, which Expression or SearchConditions may
        ''' rewrite.
        ''' </summary>
        Private Function GetUniqueName(ByVal MyMember As Hierarchy) As String
            Dim myFinalValue As String
            Dim myCurrentValue As String
            Dim myConditions As SearchConditions
            Dim myParent As CVMember
            Dim myAllMembers As List(Of CVMember)
            Dim i As Integer
            Dim myStriped, myStriped2 As String
            Dim myConditions2 As SearchConditions
            Dim myLocalCondition As String
            Dim CBeforeAllMembersValue As String
            Dim myValue As String
            Dim myConditions3 As SearchConditions
            Dim myConditionValue As String

            ' A missing hierarchy yields an empty string rather than an exception, so callers must
            ' treat an empty result as nothing to emit.
            If MyMember Is Nothing Then
                Return String.Empty
            End If

            ' This default is what comes back when the parent chain is null or empty, because no
            ' later branch overwrites it in that case.
            myFinalValue = MyMember.UniqueName

            ' Root case: a member with no parent starts from the hierarchy's ALLMEMBERS set and
            ' returns inside this block, so the parent-chain logic below runs only when Parent is
            ' set.
            If Me.Parent Is Nothing Then
                myFinalValue = MyMember.UniqueName
                ' The suffix is added before any rewrite, so Expression and SearchConditions
                ' receive the full ALLMEMBERS text as their input.
                myFinalValue = myFinalValue.AppendString(".ALLMEMBERS")
                myCurrentValue = String.Empty

                ' Expression wins over SearchConditions when both are present; SearchConditions is
                ' consulted only when Expression is Nothing or the ALLMEMBERS text is empty.
                If Me.Expression IsNot Nothing AndAlso myFinalValue <> "" Then
                    myCurrentValue = Me.Expression.GetUniqueName(myFinalValue)
                ElseIf Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType Is GetType(SearchConditions) Then
                    myConditions = CType(Me.SearchConditions, SearchConditions)
                    myCurrentValue = myConditions.GetUniqueName(myFinalValue, False)
                End If

                ' An empty rewrite from either helper falls back to the ALLMEMBERS text instead of
                ' returning an empty expression.
                If Not String.IsNullOrEmpty(myCurrentValue) Then
                    myFinalValue = myCurrentValue
                End If

                Return myFinalValue
            End If

            ' Given the early return above, only members with a parent reach this block, which
            ' handles the whole parent-chain path.
            If Me.Parent IsNot Nothing Then
                myAllMembers = Me.GetParents()

                ' A null or empty list from GetParents skips all wrapping, and the method returns
                ' MyMember.UniqueName unchanged.
                If myAllMembers IsNot Nothing AndAlso myAllMembers.Count > 0 Then
                    ' The last item's UniqueName seeds the chain. The loop below then visits items
                    ' from Count-2 down to 0, so each remaining item adds one step.
                    myFinalValue = myAllMembers(myAllMembers.Count - 1).UniqueName

                    ' With exactly one item the loop is skipped, and that item's UniqueName goes
                    ' straight to the final wrap by mvarMemberOption. For example, with three
                    ' items, index 2 seeds the text, the loop applies index 1 and then index 0,
                    ' and the final Select adds a third layer.
                    If myAllMembers.Count > 1 Then
                        For i = myAllMembers.Count - 2 To 0 Step -1
                            myParent = myAllMembers(i)
                            ' myStriped keeps the text built so far, and myFinalValue is cleared
                            ' so each case rebuilds it around that text. A FunctionalOption not
                            ' listed below leaves myFinalValue empty, and the next step then
                            ' starts from an empty string.
                            myStriped = myFinalValue
                            myFinalValue = String.Empty

                            ' Each parent contributes one layer, chosen by that parent's
                            ' FunctionalOption rather than by this member's option. The seven
                            ' navigation cases share one shape and differ only in the MDX member
                            ' function they name.
                            Select Case myParent.FunctionalOption
                                Case MemberOption.ChildrenMembers
                                    ' With IsGenerate, the step is written as an MDX Generate,
                                    ' which evaluates the second set for every member of the first
                                    ' set. The first set is the text built so far, and the second
                                    ' pairs the hierarchy's CurrentMember with its CHILDREN.
                                    ' Without IsGenerate, the member function is appended directly
                                    ' to the text built so far.
                                    If myParent.IsGenerate Then
                                        myFinalValue = myFinalValue.AppendString("Generate (|")
                                        myFinalValue = myFinalValue.AppendString("{", myStriped, "},|")
                                        myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                        myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.CHILDREN|")
                                        myFinalValue = myFinalValue.AppendString("}|")
                                        myFinalValue = myFinalValue.AppendString(")")
                                    Else
                                        myFinalValue = myFinalValue.AppendString(myStriped, ".CHILDREN")
                                    End If

                                Case MemberOption.Previous
                                    If myParent.IsGenerate Then
                                        myFinalValue = myFinalValue.AppendString("Generate (|")
                                        myFinalValue = myFinalValue.AppendString("{", myStriped, "},|")
                                        myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                        myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.PrevMember|")
                                        myFinalValue = myFinalValue.AppendString("}|")
                                        myFinalValue = myFinalValue.AppendString(")")
                                    Else
                                        myFinalValue = myFinalValue.AppendString(myStriped, ".PrevMember")
                                    End If

                                Case MemberOption.Next
                                    If myParent.IsGenerate Then
                                        myFinalValue = myFinalValue.AppendString("Generate (|")
                                        myFinalValue = myFinalValue.AppendString("{", myStriped, "},|")
                                        myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                        myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.NextMember|")
                                        myFinalValue = myFinalValue.AppendString("}|")
                                        myFinalValue = myFinalValue.AppendString(")")
                                    Else
                                        myFinalValue = myFinalValue.AppendString(myStriped, ".NextMember")
                                    End If

                                Case MemberOption.FirstChild
                                    If myParent.IsGenerate AndAlso MyMember IsNot Nothing Then
                                        myFinalValue = myFinalValue.AppendString("Generate (|")
                                        myFinalValue = myFinalValue.AppendString("{", myStriped, "},|")
                                        myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                        myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.FirstChild|")
                                        myFinalValue = myFinalValue.AppendString("}|")
                                        myFinalValue = myFinalValue.AppendString(")")
                                    Else
                                        myFinalValue = myFinalValue.AppendString(myStriped, ".FirstChild")
                                    End If

                                Case MemberOption.FirstSibling
                                    If myParent.IsGenerate AndAlso MyMember IsNot Nothing Then
                                        myFinalValue = myFinalValue.AppendString("Generate (|")
                                        myFinalValue = myFinalValue.AppendString("{", myStriped, "},|")
                                        myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                        myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.FirstSibling|")
                                        myFinalValue = myFinalValue.AppendString("}|")
                                        myFinalValue = myFinalValue.AppendString(")")
                                    Else
                                        myFinalValue = myFinalValue.AppendString(myStriped, ".FirstSibling")
                                    End If

                                Case MemberOption.LastChild
                                    If myParent.IsGenerate AndAlso MyMember IsNot Nothing Then
                                        myFinalValue = myFinalValue.AppendString("Generate (|")
                                        myFinalValue = myFinalValue.AppendString("{", myStriped, "},|")
                                        myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                        myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.LastChild|")
                                        myFinalValue = myFinalValue.AppendString("}|")
                                        myFinalValue = myFinalValue.AppendString(")")
                                    Else
                                        myFinalValue = myFinalValue.AppendString(myStriped, ".LastChild")
                                    End If

                                Case MemberOption.LastSibling
                                    If myParent.IsGenerate AndAlso MyMember IsNot Nothing Then
                                        myFinalValue = myFinalValue.AppendString("Generate (|")
                                        myFinalValue = myFinalValue.AppendString("{", myStriped, "},|")
                                        myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                        myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.LastSibling|")
                                        myFinalValue = myFinalValue.AppendString("}|")
                                        myFinalValue = myFinalValue.AppendString(")")
                                    Else
                                        myFinalValue = myFinalValue.AppendString(myStriped, ".LastSibling")
                                    End If

                                ' Buildin hands the whole step to the parent's Expression, passing
                                ' the text built so far. A missing Expression, or one returning
                                ' empty, leaves this step empty because myFinalValue was cleared
                                ' above.
                                Case MemberOption.Buildin
                                    If myParent.Expression IsNot Nothing Then
                                        myStriped2 = myParent.Expression.GetUniqueName(myStriped)
                                        If Not String.IsNullOrEmpty(myStriped2) Then
                                            myFinalValue = myStriped2
                                        End If
                                    End If

                                ' FilterChildren hands the text to the parent's SearchConditions.
                                ' As in the root case, the exact-type check skips derived types,
                                ' and an empty result leaves this step empty.
                                Case MemberOption.FilterChildren
                                    If myParent.SearchConditions IsNot Nothing AndAlso myParent.SearchConditions.GetType Is GetType(SearchConditions) Then
                                        myConditions2 = CType(myParent.SearchConditions, SearchConditions)
                                        myLocalCondition = myConditions2.GetUniqueName(myStriped, False)
                                        If Not String.IsNullOrEmpty(myLocalCondition) Then
                                            myFinalValue = myLocalCondition
                                        End If
                                    End If
                            End Select
                        Next
                    End If

                    ' The final wrap runs only when the chain produced text; an empty chain result
                    ' is returned as an empty string.
                    If Not String.IsNullOrEmpty(myFinalValue) Then
                        ' CBeforeAllMembersValue holds the finished parent chain so it can become
                        ' the first set, or the helper input, of the final wrap.
                        CBeforeAllMembersValue = myFinalValue
                        myFinalValue = String.Empty

                        ' Unlike the loop, this member's own option always uses the Generate form
                        ' for the navigation cases, with no IsGenerate check. Any option outside
                        ' the listed cases leaves myFinalValue empty, so the method returns an
                        ' empty string.
                        Select Case mvarMemberOption
                            Case MemberOption.ChildrenMembers
                                myFinalValue = myFinalValue.AppendString("Generate (|")
                                myFinalValue = myFinalValue.AppendString("{", CBeforeAllMembersValue, "},|")
                                myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.CHILDREN|")
                                myFinalValue = myFinalValue.AppendString("}|")
                                myFinalValue = myFinalValue.AppendString(")")

                            Case MemberOption.Previous
                                myFinalValue = myFinalValue.AppendString("Generate (|")
                                myFinalValue = myFinalValue.AppendString("{", CBeforeAllMembersValue, "},|")
                                myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.PrevMember|")
                                myFinalValue = myFinalValue.AppendString("}|")
                                myFinalValue = myFinalValue.AppendString(")")

                            Case MemberOption.Next
                                myFinalValue = myFinalValue.AppendString("Generate (|")
                                myFinalValue = myFinalValue.AppendString("{", CBeforeAllMembersValue, "},|")
                                myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.NextMember|")
                                myFinalValue = myFinalValue.AppendString("}|")
                                myFinalValue = myFinalValue.AppendString(")")

                            Case MemberOption.FirstChild
                                myFinalValue = myFinalValue.AppendString("Generate (|")
                                myFinalValue = myFinalValue.AppendString("{", CBeforeAllMembersValue, "},|")
                                myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.FirstChild|")
                                myFinalValue = myFinalValue.AppendString("}|")
                                myFinalValue = myFinalValue.AppendString(")")

                            Case MemberOption.FirstSibling
                                myFinalValue = myFinalValue.AppendString("Generate (|")
                                myFinalValue = myFinalValue.AppendString("{", CBeforeAllMembersValue, "},|")
                                myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.FirstSibling|")
                                myFinalValue = myFinalValue.AppendString("}|")
                                myFinalValue = myFinalValue.AppendString(")")

                            Case MemberOption.LastChild
                                myFinalValue = myFinalValue.AppendString("Generate (|")
                                myFinalValue = myFinalValue.AppendString("{", CBeforeAllMembersValue, "},|")
                                myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.LastChild|")
                                myFinalValue = myFinalValue.AppendString("}|")
                                myFinalValue = myFinalValue.AppendString(")")

                            Case MemberOption.LastSibling
                                myFinalValue = myFinalValue.AppendString("Generate (|")
                                myFinalValue = myFinalValue.AppendString("{", CBeforeAllMembersValue, "},|")
                                myFinalValue = myFinalValue.AppendString("{", MyMember.UniqueName, ".CurrentMember,|")
                                myFinalValue = myFinalValue.AppendString(MyMember.UniqueName, ".CurrentMember.LastSibling|")
                                myFinalValue = myFinalValue.AppendString("}|")
                                myFinalValue = myFinalValue.AppendString(")")

                            ' Buildin applies this member's Expression to the whole chain. When
                            ' Expression is Nothing or returns empty, the method returns an empty
                            ' string, because myFinalValue was cleared before this Select.
                            Case MemberOption.Buildin
                                If Me.Expression IsNot Nothing Then
                                    myValue = ""
                                    myValue = Me.Expression.GetUniqueName(CBeforeAllMembersValue)
                                    If myValue <> "" Then
                                        myFinalValue = myValue
                                    End If
                                End If

                            ' FilterChildren applies this member's SearchConditions to the whole
                            ' chain, using the same exact-type rule as the other SearchConditions
                            ' checks. A missing or empty result likewise ends as an empty string.
                            Case MemberOption.FilterChildren
                                If Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType Is GetType(SearchConditions) Then
                                    myConditions3 = CType(Me.SearchConditions, SearchConditions)
                                    myConditionValue = myConditions3.GetUniqueName(CBeforeAllMembersValue, False)
                                    If Not String.IsNullOrEmpty(myConditionValue) Then
                                        myFinalValue = myConditionValue
                                    End If
                                End If
                        End Select
                    End If
                End If
            End If

            ' On the parent path the value returned is one of three things: the wrapped chain, an
            ' empty string, or MyMember.UniqueName when GetParents gave nothing.
            Return myFinalValue
        End Function

    End Class

End Namespace
