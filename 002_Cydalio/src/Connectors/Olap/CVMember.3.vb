' Left out of the build: private MDX helpers of CVMember written for another design of the class (names that exist nowhere); nothing calls them; see README.
Imports Cydalio.Olap.Data

Namespace Connectors.Olap
    Partial Public Class CVMember
        Inherits BaseObject

#Region "Private 3"

        ''' <summary>
        ''' Builds an MDX set expression for MyMember from this object's navigation option and, when
        ''' a parent exists, from the option of every entry that GetParents returns. With no parent,
        ''' the option is applied straight to the member's own text. With a parent, the parents'
        ''' options are first folded into one nested expression, and this object's own option
        ''' (mvarMemberOption) then wraps that result, mostly inside a Generate over the current
        ''' member of MyMember's hierarchy.
        ''' </summary>
        Private Function GetUniqueName(ByVal MyMember As Member) As String
            Dim temp_mdx As String
            Dim childFilter As String
            Dim cb As SearchConditions
            Dim criteriaMdx As String
            Dim th As CVMember
            Dim arrayParents As List(Of CVMember)
            Dim i As Integer
            Dim parentMdx As String
            Dim parentFilter As String
            Dim parentCriteria As SearchConditions
            Dim parentCriteriaMdx As String
            Dim firstItem As String
            Dim whereMdx As String
            Dim whereSearch As SearchConditions
            Dim MyWhere As String
            Dim arrayString() As String

            ' A Nothing member yields String.Empty before any field is read, so neither branch
            ' below sees a null member.
            If MyMember Is Nothing Then
                Return String.Empty
            End If

            ' The member's own text is the starting point. In the no-parent branch it is also the
            ' result when an option produces nothing or no case matches.
            temp_mdx = MyMember.ToString

            If Me.Parent Is Nothing Then
                ' Suffix options append one MDX function to the member text. For example, a member
                ' "[Time].[2]" with NextMember becomes "[Time].[2].NextMember". An option not
                ' listed here leaves the text unchanged.
                Select Case mvarMemberOption
                    Case MemberOption.Children
                        temp_mdx = temp_mdx & ".CHILDREN"
                    Case MemberOption.Descendants
                        ' The Descendants wrap is built only when a level is set and is at least
                        ' the member's depth. Level 3 with LevelDepth 2 gives "Descendants (
                        ' <member>,3,SELF )", while level 1 with depth 2 leaves the plain member
                        ' text.
                        If mvarDescendantLevel IsNot Nothing AndAlso CInt(mvarDescendantLevel) >= CInt(MyMember.LevelDepth) Then
                            arrayString = New String(4) {}
                            arrayString(0) = "Descendants ( "
                            arrayString(1) = MyMember.ToString
                            arrayString(2) = ","
                            arrayString(3) = mvarDescendantLevel.ToString
                            arrayString(4) = ",SELF )"
                            ' String.Concat joins the five pieces with no separators, so all
                            ' spacing and commas come from the literals themselves.
                            temp_mdx = String.Concat(arrayString)
                        End If
                    Case MemberOption.PrevMember
                        temp_mdx = temp_mdx & ".PrevMember"
                    Case MemberOption.NextMember
                        temp_mdx = temp_mdx & ".NextMember"
                    Case MemberOption.FirstChild
                        temp_mdx = temp_mdx & ".FirstChild"
                    Case MemberOption.FirstSibling
                        temp_mdx = temp_mdx & ".FirstSibling"
                    Case MemberOption.LastChild
                        temp_mdx = temp_mdx & ".LastChild"
                    Case MemberOption.LastSibling
                        temp_mdx = temp_mdx & ".LastSibling"
                    ' Filter hands the member's children set to SearchConditions.Apply. It keeps
                    ' the plain member text when no conditions are set or when Apply returns null
                    ' or empty.
                    Case MemberOption.Filter
                        If Me.SearchConditions IsNot Nothing Then
                            childFilter = ""
                            childFilter = Me.SearchConditions.Apply(temp_mdx & ".CHILDREN")
                            If Not String.IsNullOrEmpty(childFilter) Then
                                temp_mdx = childFilter
                            End If
                        End If
                    Case MemberOption.MDXCriteria
                        ' The exact-type test means an object of a class derived from
                        ' SearchConditions is not used here, and the member text is kept unchanged
                        ' in that case.
                        If Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType() Is GetType(SearchConditions) Then
                            cb = CType(Me.SearchConditions, SearchConditions)
                            ' ReplaceText receives the member's children set. Its second argument
                            ' is False in every call in this method.
                            criteriaMdx = cb.ReplaceText(temp_mdx & ".CHILDREN", False)
                            If Not String.IsNullOrEmpty(criteriaMdx) Then
                                temp_mdx = criteriaMdx
                            End If
                        End If
                End Select

                If String.IsNullOrEmpty(temp_mdx) Then
                    Return temp_mdx
                End If
                Return temp_mdx
            End If

            If Me.Parent IsNot Nothing Then
                ' Only runs with a parent. The chain is seeded with the MdxSet of the last entry
                ' returned by GetParents, the topmost parent.
                arrayParents = GetParents()
                ' If GetParents returns Nothing or an empty list, temp_mdx keeps the member text
                ' from above. It is returned unchanged at the end, without this object's own
                ' option.
                If arrayParents IsNot Nothing AndAlso arrayParents.Count > 0 Then
                    temp_mdx = arrayParents(arrayParents.Count - 1).MdxSet

                    ' With exactly one parent, the loop is skipped and only this object's own
                    ' option is applied to that parent's MdxSet.
                    If arrayParents.Count > 1 Then
                        ' Options are applied from index Count-2 down to 0, and each pass wraps
                        ' the previous result.
                        For i = arrayParents.Count - 2 To 0 Step -1
                            ' Worked example for parents [p0, p1, p2] where temp_mdx starts as
                            ' p2.MdxSet "[D].[A]". First p1 with Children and IsGenerate False
                            ' gives "[D].[A].CHILDREN". Then p0 with NextMember and IsGenerate
                            ' False gives "[D].[A].CHILDREN.NextMember".
                            th = arrayParents(i)
                            parentMdx = temp_mdx
                            ' Because temp_mdx is cleared first, a case that builds nothing leaves
                            ' it empty. That happens for Descendants below the depth, Filter with
                            ' no conditions or an empty Apply result, a skipped MDXCriteria, or an
                            ' option not listed. A later pass then works on an empty parentMdx,
                            ' and if the loop ends with it empty, this object's own option is
                            ' skipped and String.Empty is returned.
                            temp_mdx = String.Empty

                            ' The case is chosen by each parent's own FunctionalOption, not by
                            ' this object's mvarMemberOption.
                            Select Case th.FunctionalOption
                                Case MemberOption.Children
                                    ' With IsGenerate set, the step wraps the previous set in
                                    ' Generate and applies the function to the current member of
                                    ' MyMember's hierarchy. Otherwise the function is appended
                                    ' directly to the previous expression. Each Generate fragment
                                    ' ends with a literal "|" that stays in the output.
                                    If th.IsGenerate Then
                                        temp_mdx = temp_mdx & "Generate (|"
                                        temp_mdx = temp_mdx & "{" & parentMdx & "},|"
                                        temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                        temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.CHILDREN|"
                                        temp_mdx = temp_mdx & "}|"
                                        temp_mdx = temp_mdx & ")"
                                    Else
                                        temp_mdx = temp_mdx & parentMdx & ".CHILDREN"
                                    End If
                                Case MemberOption.Descendants
                                    ' Unlike the other navigation cases, Descendants always uses
                                    ' Generate and ignores IsGenerate. It is only built when th's
                                    ' DescendantLevel is set and is not below MyMember's depth.
                                    If MyMember IsNot Nothing AndAlso th.DescendantLevel IsNot Nothing AndAlso CInt(th.DescendantLevel) >= CInt(MyMember.LevelDepth) Then
                                        temp_mdx = temp_mdx & "Generate (|"
                                        temp_mdx = temp_mdx & "{" & parentMdx & "},|"
                                        temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                        ' The array joins the Generate prefix built so far with
                                        ' the Descendants call, so th's level value lands between
                                        ' ".CurrentMember," and ",SELF )".
                                        arrayString = New String(5) {}
                                        arrayString(0) = temp_mdx
                                        arrayString(1) = "Descendants ( "
                                        arrayString(2) = MyMember.Hierarchy.ToString
                                        arrayString(3) = ".CurrentMember,"
                                        arrayString(4) = th.DescendantLevel.ToString
                                        arrayString(5) = ",SELF )"
                                        temp_mdx = String.Concat(arrayString)
                                        ' The closing brace and parenthesis are added after the
                                        ' Concat to complete the same Generate shape that the
                                        ' other cases build inline.
                                        temp_mdx = temp_mdx & "}|"
                                        temp_mdx = temp_mdx & ")"
                                    End If
                                Case MemberOption.PrevMember
                                    If th.IsGenerate Then
                                        temp_mdx = temp_mdx & "Generate (|"
                                        temp_mdx = temp_mdx & "{" & parentMdx & "},|"
                                        temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                        temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.PrevMember|"
                                        temp_mdx = temp_mdx & "}|"
                                        temp_mdx = temp_mdx & ")"
                                    Else
                                        temp_mdx = temp_mdx & parentMdx & ".PrevMember"
                                    End If
                                Case MemberOption.NextMember
                                    If th.IsGenerate Then
                                        temp_mdx = temp_mdx & "Generate (|"
                                        temp_mdx = temp_mdx & "{" & parentMdx & "},|"
                                        temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                        temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.NextMember|"
                                        temp_mdx = temp_mdx & "}|"
                                        temp_mdx = temp_mdx & ")"
                                    Else
                                        temp_mdx = temp_mdx & parentMdx & ".NextMember"
                                    End If
                                Case MemberOption.FirstChild
                                    If th.IsGenerate AndAlso MyMember IsNot Nothing Then
                                        temp_mdx = temp_mdx & "Generate (|"
                                        temp_mdx = temp_mdx & "{" & parentMdx & "},|"
                                        temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                        temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.FirstChild|"
                                        temp_mdx = temp_mdx & "}|"
                                        temp_mdx = temp_mdx & ")"
                                    Else
                                        temp_mdx = temp_mdx & parentMdx & ".FirstChild"
                                    End If
                                Case MemberOption.FirstSibling
                                    If th.IsGenerate AndAlso MyMember IsNot Nothing Then
                                        temp_mdx = temp_mdx & "Generate (|"
                                        temp_mdx = temp_mdx & "{" & parentMdx & "},|"
                                        temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                        temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.FirstSibling|"
                                        temp_mdx = temp_mdx & "}|"
                                        temp_mdx = temp_mdx & ")"
                                    Else
                                        temp_mdx = temp_mdx & parentMdx & ".FirstSibling"
                                    End If
                                Case MemberOption.LastChild
                                    If th.IsGenerate AndAlso MyMember IsNot Nothing Then
                                        temp_mdx = temp_mdx & "Generate (|"
                                        temp_mdx = temp_mdx & "{" & parentMdx & "},|"
                                        temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                        temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.LastChild|"
                                        temp_mdx = temp_mdx & "}|"
                                        temp_mdx = temp_mdx & ")"
                                    Else
                                        temp_mdx = temp_mdx & parentMdx & ".LastChild"
                                    End If
                                Case MemberOption.LastSibling
                                    If th.IsGenerate AndAlso MyMember IsNot Nothing Then
                                        temp_mdx = temp_mdx & "Generate (|"
                                        temp_mdx = temp_mdx & "{" & parentMdx & "},|"
                                        temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                        temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.LastSibling|"
                                        temp_mdx = temp_mdx & "}|"
                                        temp_mdx = temp_mdx & ")"
                                    Else
                                        temp_mdx = temp_mdx & parentMdx & ".LastSibling"
                                    End If
                                Case MemberOption.Filter
                                    If th.SearchConditions IsNot Nothing Then
                                        ' Here Apply receives the previous expression itself, not
                                        ' its children as in the no-parent branch.
                                        parentFilter = th.SearchConditions.Apply(parentMdx)
                                        If Not String.IsNullOrEmpty(parentFilter) Then
                                            temp_mdx = parentFilter
                                        End If
                                    End If
                                Case MemberOption.MDXCriteria
                                    If th.SearchConditions IsNot Nothing AndAlso th.SearchConditions.GetType() Is GetType(SearchConditions) Then
                                        parentCriteria = CType(th.SearchConditions, SearchConditions)
                                        ' The parent's criteria rewrite the accumulated expression
                                        ' rather than a children set.
                                        parentCriteriaMdx = parentCriteria.ReplaceText(parentMdx, False)
                                        If Not String.IsNullOrEmpty(parentCriteriaMdx) Then
                                            temp_mdx = parentCriteriaMdx
                                            temp_mdx = temp_mdx & ")"
                                            ' A non-empty criteria result gets a trailing ")" and
                                            ' is returned at once. Parents with lower indexes and
                                            ' this object's own option are then not applied.
                                            Return temp_mdx
                                        End If
                                    End If
                            End Select
                        Next
                    End If

                    ' firstItem holds the combined parent expression. Every case below either
                    ' nests it as the first set of a Generate or passes it to the search
                    ' conditions.
                    If Not String.IsNullOrEmpty(temp_mdx) Then
                        firstItem = temp_mdx
                        temp_mdx = String.Empty

                        ' Unlike the parent loop, this object's navigation options always use
                        ' Generate, with no IsGenerate check. Continuing the example with
                        ' PrevMember and hierarchy "[D]", the result is "Generate
                        ' (|{[D].[A].CHILDREN.NextMember},|{[D].CurrentMember,|[D].CurrentMember.PrevMember|}|)".
                        Select Case mvarMemberOption
                            Case MemberOption.Children
                                temp_mdx = temp_mdx & "Generate (|"
                                temp_mdx = temp_mdx & "{" & firstItem & "},|"
                                temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.CHILDREN|"
                                temp_mdx = temp_mdx & "}|"
                                temp_mdx = temp_mdx & ")"
                            Case MemberOption.Descendants
                                ' If the level test fails, temp_mdx stays empty because it was
                                ' cleared above, so the method returns an empty string rather than
                                ' the parent expression.
                                If MyMember IsNot Nothing AndAlso mvarDescendantLevel IsNot Nothing AndAlso CInt(mvarDescendantLevel) >= CInt(MyMember.LevelDepth) Then
                                    temp_mdx = temp_mdx & "Generate (|"
                                    temp_mdx = temp_mdx & "{" & firstItem & "},|"
                                    temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                    arrayString = New String(5) {}
                                    arrayString(0) = temp_mdx
                                    arrayString(1) = "Descendants ( "
                                    arrayString(2) = MyMember.Hierarchy.ToString
                                    arrayString(3) = ".CurrentMember,"
                                    arrayString(4) = mvarDescendantLevel.ToString
                                    arrayString(5) = ",SELF )"
                                    temp_mdx = String.Concat(arrayString)
                                    temp_mdx = temp_mdx & "}|"
                                    temp_mdx = temp_mdx & ")"
                                End If
                            Case MemberOption.PrevMember
                                temp_mdx = temp_mdx & "Generate (|"
                                temp_mdx = temp_mdx & "{" & firstItem & "},|"
                                temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.PrevMember|"
                                temp_mdx = temp_mdx & "}|"
                                temp_mdx = temp_mdx & ")"
                            Case MemberOption.NextMember
                                temp_mdx = temp_mdx & "Generate (|"
                                temp_mdx = temp_mdx & "{" & firstItem & "},|"
                                temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.NextMember|"
                                temp_mdx = temp_mdx & "}|"
                                temp_mdx = temp_mdx & ")"
                            Case MemberOption.FirstChild
                                ' The second set here opens with "{|" and has no CurrentMember
                                ' entry before the FirstChild call, so its shape differs from the
                                ' sibling cases around it.
                                temp_mdx = temp_mdx & "Generate (|"
                                temp_mdx = temp_mdx & "{" & firstItem & "},|"
                                temp_mdx = temp_mdx & "{|"
                                temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.FirstChild|"
                                temp_mdx = temp_mdx & "}|"
                                temp_mdx = temp_mdx & ")"
                            Case MemberOption.FirstSibling
                                temp_mdx = temp_mdx & "Generate (|"
                                temp_mdx = temp_mdx & "{" & firstItem & "},|"
                                temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.FirstSibling|"
                                temp_mdx = temp_mdx & "}|"
                                temp_mdx = temp_mdx & ")"
                            Case MemberOption.LastChild
                                temp_mdx = temp_mdx & "Generate (|"
                                temp_mdx = temp_mdx & "{" & firstItem & "},|"
                                temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.LastChild|"
                                temp_mdx = temp_mdx & "}|"
                                temp_mdx = temp_mdx & ")"
                            Case MemberOption.LastSibling
                                temp_mdx = temp_mdx & "Generate (|"
                                temp_mdx = temp_mdx & "{" & firstItem & "},|"
                                temp_mdx = temp_mdx & "{" & MyMember.Hierarchy.ToString & ".CurrentMember,|"
                                temp_mdx = temp_mdx & MyMember.Hierarchy.ToString & ".CurrentMember.LastSibling|"
                                temp_mdx = temp_mdx & "}|"
                                temp_mdx = temp_mdx & ")"
                            ' Filter and MDXCriteria hand the parent expression to the search
                            ' conditions directly. When the conditions are missing, are of a
                            ' derived type for MDXCriteria, or return an empty string, temp_mdx
                            ' stays empty and so does the result.
                            Case MemberOption.Filter
                                If Me.SearchConditions IsNot Nothing Then
                                    whereMdx = ""
                                    whereMdx = Me.SearchConditions.Apply(firstItem)
                                    If whereMdx <> "" Then
                                        temp_mdx = whereMdx
                                    End If
                                End If
                            Case MemberOption.MDXCriteria
                                If Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType() Is GetType(SearchConditions) Then
                                    whereSearch = CType(Me.SearchConditions, SearchConditions)
                                    MyWhere = whereSearch.ReplaceText(firstItem, False)
                                    If Not String.IsNullOrEmpty(MyWhere) Then
                                        temp_mdx = MyWhere
                                    End If
                                End If
                        End Select
                    End If
                End If
            End If

            ' Only the parent branch reaches this line, because the no-parent branch has already
            ' returned.
            Return temp_mdx
        End Function
#End Region
    End Class
End Namespace
