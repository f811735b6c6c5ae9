' Left out of the build: private MDX helpers of CVMember written for another design of the class (names that exist nowhere); nothing calls them; see README.
Option Strict Off
Option Explicit On


Imports Cydalio.Connectors.Olap.Data
Imports Cydalio.Common

Namespace Connectors.Olap
Partial Public Class CVMember
    Inherits BaseObject

#Region " Properties & Methods "

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Name:   GetUniqueName
    'Inputs: MyMember
    'Output: The unique member name statement
    'Action: Returns the unique member name statement
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Function GetUniqueName(ByVal MyMember As Level) As String
        ' sTemp accumulates the expression text through every branch, and whatever it holds at the
        ' end is the result, so any branch that leaves it empty makes the method return an empty
        ' string.
        Dim sTemp As String
        Dim sCons As String
        Dim cons As SearchConditions
        Dim parentMember As CVMember
        Dim aParents As List(Of CVMember)
        Dim index As Integer

        Dim currentmember As String
        Dim sAscendants As String
        Dim cons1 As SearchConditions

        Dim currentmemberparents As String
        Dim sParentMember As String
        Dim currentmemberchildren As String
        Dim cons2 As SearchConditions

        Dim condition As String
        Dim conditionList() As String
        Dim lContinue As Boolean

        ' Holds a copy of mvarMemberOption, which selects the wrapper applied last, on top of the
        ' text built from the parent chain.
        Dim lMemberOption As Integer

        'If there is no member, then:
        lContinue = MyMember Is Nothing
        ' A missing level returns an empty string before anything is dereferenced, which is why
        ' the later branches can read MyMember.Hierarchy without checking it again.
        If lContinue Then
            GetUniqueName = String.Empty
            Exit Function
        End If

        ' This is the default result: if Parent is set but GetParents yields no entries, this
        ' unique name is returned unchanged.
        sTemp = MyMember.UniqueName

        'If the member has no parent, then:
        lContinue = Parent Is Nothing
        ' A member with no parent gives a set of the whole level, for example level
        ' "[Date].[Year]" becomes "[Date].[Year].ALLMEMBERS", which this member's SearchConditions
        ' may then rewrite.
        If lContinue Then
            sTemp = MyMember.UniqueName
            sTemp = sTemp & ".ALLMEMBERS"
            sCons = String.Empty

            ' ApplyTo receives the ALLMEMBERS text and returns the filtered expression; sTemp
            ' always ends with ".ALLMEMBERS" at this point.
            If Not Me.SearchConditions Is Nothing AndAlso sTemp <> "" Then
                sCons = Me.SearchConditions.ApplyTo(sTemp)
            ElseIf Not Me.SearchConditions Is Nothing AndAlso Me.SearchConditions.GetType() Is GetType(SearchConditions) Then
                cons = CType(Me.SearchConditions, SearchConditions)
                ' The two-argument ApplyTo overload is used only when the runtime type is exactly
                ' SearchConditions, not a derived type.
                sCons = cons.ApplyTo(sTemp, False)
            End If

            ' An empty result from the conditions never replaces the ALLMEMBERS text, so the root
            ' case falls back to the plain level set.
            If Not String.IsNullOrEmpty(sCons) Then
                sTemp = sCons
            End If

            If String.IsNullOrEmpty(sTemp) Then
                GetUniqueName = sTemp
                Exit Function
            End If

            GetUniqueName = sTemp
            Exit Function
        End If

        lContinue = Not Parent Is Nothing
        If lContinue Then
            ' GetParents supplies the chain of ancestor entries; the last entry seeds the text,
            ' and each earlier entry wraps it in turn.
            aParents = GetParents()

            lContinue = Not aParents Is Nothing AndAlso aParents.Count > 0
            If lContinue Then
                ' The seed is the list of member names from the last entry; if it is empty and
                ' there is only one entry, the method returns an empty string.
                sTemp = aParents(aParents.Count - 1).ListMemberNames

                ' With exactly one entry the loop is skipped, and the seed goes straight to this
                ' member's own option below.
                lContinue = aParents.Count > 1
                If lContinue Then
                    ' Entries are applied from index Count-2 down to 0, each wrapping the text
                    ' built so far, so the entry at index 0 ends up outermost. For example, three
                    ' entries give the seed from entry 2, then the options of entry 1 and entry 0.
                    For index = aParents.Count - 2 To 0 Step -1
                        parentMember = aParents(index)
                        ' currentmember keeps the text built so far, and sTemp is cleared so each
                        ' case builds fresh; an option not listed below, or a case that builds
                        ' nothing, passes an empty string as the inner text to the next entry.
                        currentmember = sTemp
                        sTemp = String.Empty

                        ' In the Generate form, each member of the inner set is expanded through
                        ' the hierarchy's CurrentMember. In the plain form, the function is
                        ' appended to the inner text, for example "[Geo].[All]" with Children
                        ' gives "[Geo].[All].CHILDREN".
                        Select Case parentMember.FunctionalOption

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionChildren
                                'Set unique name:
                                If parentMember.IsGenerate Then
                                    sTemp = sTemp & "Generate (|"
                                    sTemp = sTemp & "{" & currentmember & "},|"
                                    sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                    sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.CHILDREN|"
                                    sTemp = sTemp & "}|"
                                    sTemp = sTemp & ")"
                                Else
                                    sTemp = currentmember & ".CHILDREN"
                                End If

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionDescendants
                                ' Descendants text is emitted only when the entry's
                                ' DescendantLevel exists and its Depth is at least this level's
                                ' Depth; otherwise this entry yields an empty string. Unlike the
                                ' other navigation options, it has no plain form and always uses
                                ' Generate.
                                lContinue = Not MyMember Is Nothing AndAlso Not parentMember.DescendantLevel Is Nothing AndAlso parentMember.DescendantLevel.Depth >= MyMember.Depth
                                If lContinue Then
                                    sTemp = sTemp & "Generate (|"
                                    sTemp = sTemp & "{" & currentmember & "},|"
                                    sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"

                                    ' The six pieces join into "Generate
                                    ' (|{inner},|{H.CurrentMember,|Descendants (
                                    ' H.CurrentMember,L,SELF )", where H is the hierarchy's unique
                                    ' name and L is the descendant level's. The closing braces are
                                    ' appended after the join.
                                    ReDim conditionList(5)
                                    conditionList(0) = sTemp
                                    conditionList(1) = "Descendants ( "
                                    conditionList(2) = MyMember.Hierarchy.UniqueName
                                    conditionList(3) = ".CurrentMember,"
                                    conditionList(4) = parentMember.DescendantLevel.UniqueName
                                    conditionList(5) = ",SELF )"

                                    sTemp = String.Concat(conditionList)
                                    sTemp = sTemp & "}|"
                                    sTemp = sTemp & ")"
                                End If

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionPrevMember
                                ' PrevMember follows the same two forms as Children: Generate when
                                ' the entry's IsGenerate is set, otherwise the suffix is appended
                                ' directly.
                                If parentMember.IsGenerate Then
                                    sTemp = sTemp & "Generate (|"
                                    sTemp = sTemp & "{" & currentmember & "},|"
                                    sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                    sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.PrevMember|"
                                    sTemp = sTemp & "}|"
                                    sTemp = sTemp & ")"
                                Else
                                    sTemp = currentmember & ".PrevMember"
                                End If

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionNextMember
                                If parentMember.IsGenerate Then
                                    sTemp = sTemp & "Generate (|"
                                    sTemp = sTemp & "{" & currentmember & "},|"
                                    sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                    sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.NextMember|"
                                    sTemp = sTemp & "}|"
                                    sTemp = sTemp & ")"
                                Else
                                    sTemp = currentmember & ".NextMember"
                                End If

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionFirstChild
                                ' FirstChild, FirstSibling, LastChild and LastSibling repeat the
                                ' Children pattern with a different navigation suffix; changing
                                ' the Generate template means editing every one of these cases.
                                If parentMember.IsGenerate AndAlso Not MyMember Is Nothing Then
                                    sTemp = sTemp & "Generate (|"
                                    sTemp = sTemp & "{" & currentmember & "},|"
                                    sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                    sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.FirstChild|"
                                    sTemp = sTemp & "}|"
                                    sTemp = sTemp & ")"
                                Else
                                    sTemp = currentmember & ".FirstChild"
                                End If

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionFirstSibling
                                If parentMember.IsGenerate AndAlso Not MyMember Is Nothing Then
                                    sTemp = sTemp & "Generate (|"
                                    sTemp = sTemp & "{" & currentmember & "},|"
                                    sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                    sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.FirstSibling|"
                                    sTemp = sTemp & "}|"
                                    sTemp = sTemp & ")"
                                Else
                                    sTemp = currentmember & ".FirstSibling"
                                End If

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionLastChild
                                If parentMember.IsGenerate AndAlso Not MyMember Is Nothing Then
                                    sTemp = sTemp & "Generate (|"
                                    sTemp = sTemp & "{" & currentmember & "},|"
                                    sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                    sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.LastChild|"
                                    sTemp = sTemp & "}|"
                                    sTemp = sTemp & ")"
                                Else
                                    sTemp = currentmember & ".LastChild"
                                End If

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionLastSibling
                                If parentMember.IsGenerate AndAlso Not MyMember Is Nothing Then
                                    sTemp = sTemp & "Generate (|"
                                    sTemp = sTemp & "{" & currentmember & "},|"
                                    sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                    sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.LastSibling|"
                                    sTemp = sTemp & "}|"
                                    sTemp = sTemp & ")"
                                Else
                                    sTemp = currentmember & ".LastSibling"
                                End If

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionFilter
                                ' Filter uses the entry's own SearchConditions, not this member's.
                                ' If there are no conditions, or ApplyTo returns an empty string,
                                ' this entry yields an empty string.
                                lContinue = Not parentMember.SearchConditions Is Nothing
                                If lContinue Then
                                    sAscendants = parentMember.SearchConditions.ApplyTo(currentmember)
                                    lContinue = Not String.IsNullOrEmpty(sAscendants)
                                    If lContinue Then
                                        sTemp = sAscendants
                                    End If
                                End If

                            Case Cydalio.Olap.Data.MemberOption.MemberOptionCustomSubset
                                ' CustomSubset runs only when the entry's conditions are exactly
                                ' of type SearchConditions, and then uses the two-argument ApplyTo
                                ' with False; otherwise this entry yields an empty string.
                                lContinue = Not parentMember.SearchConditions Is Nothing AndAlso parentMember.SearchConditions.GetType() Is GetType(SearchConditions)
                                If lContinue Then
                                    cons1 = CType(parentMember.SearchConditions, SearchConditions)
                                    currentmemberparents = cons1.ApplyTo(currentmember, False)
                                    lContinue = Not String.IsNullOrEmpty(currentmemberparents)
                                    If lContinue Then
                                        sTemp = currentmemberparents
                                    End If
                                End If

                        End Select
                    Next
                End If

                ' If the chain produced no text, the own-option step is skipped and the empty
                ' string is returned.
                lContinue = Not String.IsNullOrEmpty(sTemp)
                If lContinue Then
                    ' sParentMember freezes the chain's text, so the option below wraps the whole
                    ' chain exactly once.
                    sParentMember = sTemp
                    sTemp = String.Empty

                    'Determine the member option:
                    lMemberOption = mvarMemberOption

                    Select Case lMemberOption

                        ' Unlike the parent loop, this member's own navigation options ignore
                        ' IsGenerate and always produce the Generate form. For example, chain text
                        ' "[Geo].[All].CHILDREN" with FirstChild and hierarchy "[Geo].[Geo]" gives
                        ' "Generate
                        ' (|{[Geo].[All].CHILDREN},|{[Geo].[Geo].CurrentMember,|[Geo].[Geo].CurrentMember.FirstChild|}|)".
                        Case Cydalio.Olap.Data.MemberOption.MemberOptionChildren
                            'Set unique name:
                            sTemp = sTemp & "Generate (|"
                            sTemp = sTemp & "{" & sParentMember & "},|"
                            sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                            sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.CHILDREN|"
                            sTemp = sTemp & "}|"
                            sTemp = sTemp & ")"

                        Case Cydalio.Olap.Data.MemberOption.MemberOptionDescendants
                            ' The depth rule uses this member's mvarDescendantLevel. If it is
                            ' missing or shallower than the level, sTemp stays empty and the
                            ' method returns an empty string, discarding the chain text.
                            lContinue = Not MyMember Is Nothing AndAlso Not mvarDescendantLevel Is Nothing AndAlso mvarDescendantLevel.Depth >= MyMember.Depth
                            If lContinue Then
                                sTemp = sTemp & "Generate (|"
                                sTemp = sTemp & "{" & sParentMember & "},|"
                                sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"

                                ReDim conditionList(5)
                                conditionList(0) = sTemp
                                conditionList(1) = "Descendants ( "
                                conditionList(2) = MyMember.Hierarchy.UniqueName
                                conditionList(3) = ".CurrentMember,"
                                conditionList(4) = mvarDescendantLevel.UniqueName
                                conditionList(5) = ",SELF )"

                                sTemp = String.Concat(conditionList)
                                sTemp = sTemp & "}|"
                                sTemp = sTemp & ")"
                            End If

                        Case Cydalio.Olap.Data.MemberOption.MemberOptionPrevMember
                            ' PrevMember and NextMember pair each chain member with its neighbour
                            ' through the hierarchy's CurrentMember.
                            sTemp = sTemp & "Generate (|"
                            sTemp = sTemp & "{" & sParentMember & "},|"
                            sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                            sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.PrevMember|"
                            sTemp = sTemp & "}|"
                            sTemp = sTemp & ")"

                        Case Cydalio.Olap.Data.MemberOption.MemberOptionNextMember
                            sTemp = sTemp & "Generate (|"
                            sTemp = sTemp & "{" & sParentMember & "},|"
                            sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                            sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.NextMember|"
                            sTemp = sTemp & "}|"
                            sTemp = sTemp & ")"

                        Case Cydalio.Olap.Data.MemberOption.MemberOptionFirstChild
                            sTemp = sTemp & "Generate (|"
                            sTemp = sTemp & "{" & sParentMember & "},|"
                            sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                            sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.FirstChild|"
                            sTemp = sTemp & "}|"
                            sTemp = sTemp & ")"

                        Case Cydalio.Olap.Data.MemberOption.MemberOptionFirstSibling
                            sTemp = sTemp & "Generate (|"
                            sTemp = sTemp & "{" & sParentMember & "},|"
                            sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                            sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.FirstSibling|"
                            sTemp = sTemp & "}|"
                            sTemp = sTemp & ")"

                        Case Cydalio.Olap.Data.MemberOption.MemberOptionLastChild
                            sTemp = sTemp & "Generate (|"
                            sTemp = sTemp & "{" & sParentMember & "},|"
                            sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                            sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.LastChild|"
                            sTemp = sTemp & "}|"
                            sTemp = sTemp & ")"

                        Case Cydalio.Olap.Data.MemberOption.MemberOptionLastSibling
                            sTemp = sTemp & "Generate (|"
                            sTemp = sTemp & "{" & sParentMember & "},|"
                            sTemp = sTemp & "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                            sTemp = sTemp & MyMember.Hierarchy.UniqueName & ".CurrentMember.LastSibling|"
                            sTemp = sTemp & "}|"
                            sTemp = sTemp & ")"

                        Case Cydalio.Olap.Data.MemberOption.MemberOptionFilter
                            ' Filter applies this member's SearchConditions to the chain text;
                            ' without conditions, or with an empty result, the method returns an
                            ' empty string rather than the unfiltered chain.
                            lContinue = Not Me.SearchConditions Is Nothing
                            If lContinue Then
                                currentmemberchildren = ""
                                currentmemberchildren = Me.SearchConditions.ApplyTo(sParentMember)
                                lContinue = currentmemberchildren <> ""
                                If lContinue Then
                                    sTemp = currentmemberchildren
                                End If
                            End If

                        Case Cydalio.Olap.Data.MemberOption.MemberOptionCustomSubset
                            ' CustomSubset requires this member's conditions to be exactly
                            ' SearchConditions and calls the two-argument ApplyTo with False on
                            ' the chain text; an empty result leaves the return value empty.
                            lContinue = Not Me.SearchConditions Is Nothing AndAlso Me.SearchConditions.GetType() Is GetType(SearchConditions)
                            If lContinue Then
                                cons2 = CType(Me.SearchConditions, SearchConditions)
                                condition = cons2.ApplyTo(sParentMember, False)
                                lContinue = Not String.IsNullOrEmpty(condition)
                                If lContinue Then
                                    sTemp = condition
                                End If
                            End If

                    End Select
                End If
            End If
        End If

        ' Returns the text from whichever path ran. After the reset before the final option, an
        ' option that matches no case yields an empty string.
        GetUniqueName = sTemp

    End Function

#End Region

End Class
End Namespace
