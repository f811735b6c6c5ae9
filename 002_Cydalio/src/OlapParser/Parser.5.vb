' Left out of the build: Parser's PrepareMdxCrossProductSubcube and GetSelectMdx, written against another parser model; nothing calls them; see README.
Imports Cydalio.Common.Strings

Namespace OlapParser
Partial Public Class Parser


    ''' <summary>
    ''' Builds MDX set fragments from mvarParserHierarchies and then passes the result through
    ''' ParserFunctions. Every fragment it writes ends in a pipe character. UseGenerate chooses
    ''' nesting with Generate instead of CrossJoin, and the hierarchy count chooses the shape.
    ''' </summary>
    Public Function GetSelectMdx() As String
        Dim strMdx As String
        Dim strTemp As String
        Dim strTemp2 As String
        Dim strFunctionTemp As String
        Dim oStrings As CPStrings
        Dim intCount As Integer
        Dim intCount2 As Integer
        Dim intCount3 As Integer
        Dim intCount4 As Integer
        Dim intFunctionCount As Integer
        Dim intRemainingCount As Integer
        Dim intRemainingCount2 As Integer

        ' Starting empty matters when the hierarchy count is zero: no Select Case branch matches,
        ' the result stays empty, the function wrapping below is skipped, and an empty string is
        ' returned.
        strMdx = ""

        If Me.UseGenerate Then
            Select Case mvarParserHierarchies.Count
                Case 1
                    ' A hierarchy gives its own member MDX only when the collection is a member
                    ' selection and that hierarchy has at least one member. Otherwise it falls
                    ' back to the whole hierarchy, written as a one-element set from its
                    ' UniqueName.
                    If mvarParserHierarchies.IsMemberSelection AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                        strMdx = strMdx & mvarParserHierarchies(0).ParserHierarchyMembersMdx
                    Else
                        strMdx = strMdx & "{|"
                        strMdx = strMdx & mvarParserHierarchies(0).UniqueName
                        strMdx = strMdx & "}|"
                    End If

                Case 2
                    strMdx = strMdx & "Generate|"
                    strMdx = strMdx & "(|"
                    If mvarParserHierarchies.IsMemberSelection AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                        ' In the Generate branches the first hierarchy uses
                        ' ParserHierarchyGenerateMembersMdx, not the ParserHierarchyMembersMdx
                        ' used when there is only one hierarchy or in the CrossJoin branches.
                        strMdx = strMdx & mvarParserHierarchies(0).ParserHierarchyGenerateMembersMdx
                    Else
                        strMdx = strMdx & "{|"
                        strMdx = strMdx & mvarParserHierarchies(0).UniqueName
                        strMdx = strMdx & "}|"
                    End If
                    strMdx = strMdx & ",|"
                    ' The second hierarchy is not inserted on its own. GetGenerateSubstring
                    ' receives the first hierarchy's Name so that its fragment can be built in
                    ' relation to it.
                    strMdx = strMdx & mvarParserHierarchies(1).GetGenerateSubstring(mvarParserHierarchies(0).Name)
                    strMdx = strMdx & ")|"

                Case Is > 2
                    ' strTemp holds the innermost Generate over the first two hierarchies, built
                    ' exactly as in the two-hierarchy case, so it can be placed inside the outer
                    ' openings written below.
                    strTemp = ""
                    strTemp = strTemp & "Generate|"
                    strTemp = strTemp & "(|"
                    If mvarParserHierarchies.IsMemberSelection AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                        strTemp = strTemp & mvarParserHierarchies(0).ParserHierarchyGenerateMembersMdx
                    Else
                        strTemp = strTemp & "{|"
                        strTemp = strTemp & mvarParserHierarchies(0).UniqueName
                        strTemp = strTemp & "}|"
                    End If
                    strTemp = strTemp & ",|"
                    strTemp = strTemp & mvarParserHierarchies(1).GetGenerateSubstring(mvarParserHierarchies(0).Name)
                    strTemp = strTemp & ")|"

                    intRemainingCount = mvarParserHierarchies.Count - 3
                    If intRemainingCount >= 0 Then
                        ' oStrings collects the Name of each hierarchy reached so far. It starts
                        ' with the first two, and a name is added before each further call, so
                        ' hierarchy k receives the names of hierarchies 0 through k.
                        oStrings = New CPStrings
                        oStrings.Add(mvarParserHierarchies(0).Name)
                        oStrings.Add(mvarParserHierarchies(1).Name)

                        'Open a Generate for each further hierarchy
                        For intCount = 2 To mvarParserHierarchies.Count - 1
                            ' One opening is written for each hierarchy from index 2 onward, and
                            ' each iteration of the later loop closes exactly one. Both loops must
                            ' run over the same range or the parentheses will not balance.
                            strMdx = strMdx & "Generate|"
                            strMdx = strMdx & "(|"
                        Next

                        strMdx = strMdx & strTemp

                        For intCount2 = 2 To mvarParserHierarchies.Count - 1
                            oStrings.Add(mvarParserHierarchies(intCount2).Name)
                            strMdx = strMdx & ",|"
                            ' With four hierarchies the output is Generate( Generate( then
                            ' Generate(H0,sub1) then ,sub2) then ,sub3). Here sub2 is given the
                            ' names of H0 to H2, and sub3 the names of H0 to H3.
                            strMdx = strMdx & mvarParserHierarchies(intCount2).GetGenerateSubstringMultiple(oStrings)
                            strMdx = strMdx & ")|"
                        Next
                    End If
            End Select
        Else
            ' Same shapes as the Generate branch, but with CrossJoin and plain
            ' ParserHierarchyMembersMdx in every position. Each hierarchy is inserted on its own,
            ' without reference to earlier names.
            Select Case mvarParserHierarchies.Count
                Case 1
                    If mvarParserHierarchies.IsMemberSelection AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                        strMdx = strMdx & mvarParserHierarchies(0).ParserHierarchyMembersMdx
                    Else
                        strMdx = strMdx & "{|"
                        strMdx = strMdx & mvarParserHierarchies(0).UniqueName
                        strMdx = strMdx & "}|"
                    End If

                Case 2
                    strMdx = strMdx & "CrossJoin|"
                    strMdx = strMdx & "(|"
                    If mvarParserHierarchies.IsMemberSelection AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                        strMdx = strMdx & mvarParserHierarchies(0).ParserHierarchyMembersMdx
                    Else
                        strMdx = strMdx & "{|"
                        strMdx = strMdx & mvarParserHierarchies(0).UniqueName
                        strMdx = strMdx & "}|"
                    End If
                    strMdx = strMdx & ",|"
                    If mvarParserHierarchies.IsMemberSelection AndAlso mvarParserHierarchies.Count > 1 AndAlso mvarParserHierarchies(1).ParserMembers.Count > 0 Then
                        strMdx = strMdx & mvarParserHierarchies(1).ParserHierarchyMembersMdx
                    Else
                        strMdx = strMdx & "{|"
                        strMdx = strMdx & mvarParserHierarchies(1).UniqueName
                        strMdx = strMdx & "}|"
                    End If
                    strMdx = strMdx & ")|"

                Case Is > 2
                    strTemp2 = ""
                    strTemp2 = strTemp2 & "CrossJoin|"
                    strTemp2 = strTemp2 & "(|"
                    If mvarParserHierarchies.IsMemberSelection AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                        strTemp2 = strTemp2 & mvarParserHierarchies(0).ParserHierarchyMembersMdx
                    Else
                        strTemp2 = strTemp2 & "{|"
                        strTemp2 = strTemp2 & mvarParserHierarchies(0).UniqueName
                        strTemp2 = strTemp2 & "}|"
                    End If
                    strTemp2 = strTemp2 & ",|"
                    If mvarParserHierarchies.IsMemberSelection AndAlso mvarParserHierarchies.Count > 1 AndAlso mvarParserHierarchies(1).ParserMembers.Count > 0 Then
                        strTemp2 = strTemp2 & mvarParserHierarchies(1).ParserHierarchyMembersMdx
                    Else
                        strTemp2 = strTemp2 & "{|"
                        strTemp2 = strTemp2 & mvarParserHierarchies(1).UniqueName
                        strTemp2 = strTemp2 & "}|"
                    End If
                    strTemp2 = strTemp2 & ")|"

                    intRemainingCount2 = mvarParserHierarchies.Count - 3
                    If intRemainingCount2 >= 0 Then
                        'Open a CrossJoin for each further hierarchy
                        For intCount3 = 2 To mvarParserHierarchies.Count - 1
                            ' With four hierarchies H0 to H3 there are two openings, then
                            ' CrossJoin(H0,H1), then ,H2) and ,H3). Ignoring the pipe characters,
                            ' this gives CrossJoin(CrossJoin(CrossJoin(H0,H1),H2),H3).
                            strMdx = strMdx & "CrossJoin|"
                            strMdx = strMdx & "(|"
                        Next

                        strMdx = strMdx & strTemp2

                        For intCount4 = 2 To mvarParserHierarchies.Count - 1
                            strMdx = strMdx & ",|"
                            ' Hierarchies from index 2 onward follow the same
                            ' member-or-whole-hierarchy choice as the first two.
                            If mvarParserHierarchies.IsMemberSelection AndAlso mvarParserHierarchies(intCount4).ParserMembers.Count > 0 Then
                                strMdx = strMdx & mvarParserHierarchies(intCount4).ParserHierarchyMembersMdx
                            Else
                                strMdx = strMdx & "{|"
                                strMdx = strMdx & mvarParserHierarchies(intCount4).UniqueName
                                strMdx = strMdx & "}|"
                            End If
                            strMdx = strMdx & ")|"
                        Next
                    End If
            End Select
        End If

        'Wrap the built in functions around the MDX
        If Not String.IsNullOrEmpty(strMdx) AndAlso Me.ParserFunctions IsNot Nothing AndAlso Me.ParserFunctions.Count > 0 Then
            ' Walking from the last function down to index 0 gives each function the output of all
            ' the later ones. So the function at index 0 is applied last, and its result is what
            ' is returned. Wrapping is skipped when ParserFunctions is Nothing or empty, or when
            ' no MDX was built.
            For intFunctionCount = Me.ParserFunctions.Count - 1 To 0 Step -1
                strFunctionTemp = strMdx
                strMdx = Me.ParserFunctions(intFunctionCount).GetFunctionMdx(strFunctionTemp)
            Next
        End If

        Return strMdx
    End Function


End Class
End Namespace
