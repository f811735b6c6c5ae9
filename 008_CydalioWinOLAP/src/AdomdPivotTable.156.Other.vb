' Rebuilds a filter from the user's choice of members for one hierarchy and returns the resulting
' MDX. It seeds the selection dialog from the pivot filter's current member or, failing that, from
' the parser builder's existing filter items for the same hierarchy. It then swaps that
' hierarchy's filter items for the user's picks.
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Overloads Function ReplaceFilter(ByRef MyParserFilterMember As ParserFilterMember) As String
        ' Lets the user pick the members of the filter hierarchy, puts them in the filter and returns the rebuilt filter string
        Dim hierarchy As Hierarchy
        Dim sFilterString As String
        Dim currentMember As Member
        Dim members As List(Of Member)
        Dim pivotFilter As PivotFilter
        Dim selectedObjects As ParserObjects
        Dim bMemberFound As Boolean
        Dim cubeMember As Member
        Dim filterMember As Member
        Dim MemberCount As Integer

        sFilterString = String.Empty
        If MyParserFilterMember Is Nothing Then
            Return sFilterString
        End If

        If MyParserFilterMember.Parent Is Nothing Then
            Return sFilterString
        End If

        If MyParserFilterMember.Parent.Element Is Nothing Then
            Return sFilterString
        End If

        ' The hierarchy comes from the parent element of the filter member; every missing piece
        ' before it returns an empty string.
        hierarchy = CType(MyParserFilterMember.Parent.Element, Hierarchy)
        If hierarchy Is Nothing Then
            Return sFilterString
        End If

        selectedObjects = New ParserObjects
        currentMember = Nothing
        pivotFilter = Me.PivotData.PivotFilters.GetFilter(MyParserFilterMember.Name)
        bMemberFound = False
        If pivotFilter IsNot Nothing AndAlso pivotFilter.Value IsNot Nothing Then
            If pivotFilter.Value.GetType Is GetType(Member) Then
                currentMember = CType(pivotFilter.Value, Member)
            End If

            If currentMember IsNot Nothing Then
                ' The current member counts as found only when the cube can still resolve its
                ' unique name; a member it cannot resolve sends the code to the fallback below.
                cubeMember = CType(Me.Cube.MemberFromUniqueName(currentMember.UniqueName), Member)
                bMemberFound = cubeMember IsNot Nothing
            End If
        End If

        members = New List(Of Member)
        If Not bMemberFound Then
            If Me.PivotData IsNot Nothing AndAlso Not IsNothing(Me.PivotData.SelectedFilters) Then
                If Me.PivotData.SelectedFilters.ContainsKey(MyParserFilterMember.Name) Then
                    ' As a fallback, this gathers every existing filter item of the same
                    ' hierarchy, matched by UniqueName, that the cube resolves. For example, two
                    ' such items give MemberCount 2 and the multi-member branch.
                    If mvarParserBuilder IsNot Nothing AndAlso mvarParserBuilder.Filters.Items IsNot Nothing AndAlso mvarParserBuilder.Filters.Items.Count > 0 Then
                        For Each ParserObject As ParserObject In mvarParserBuilder.Filters.Items
                            If ParserObject.ParserHierarchy.UniqueName.Equals(hierarchy.UniqueName) Then
                                filterMember = CType(Me.Cube.MemberFromUniqueName(ParserObject.UniqueName), Member)
                                If filterMember IsNot Nothing Then
                                    members.Add(filterMember)
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End If

        ' If nothing was gathered but a current member exists, it still seeds the dialog, even
        ' when the cube no longer resolves it.
        If currentMember IsNot Nothing AndAlso members.Count = 0 Then
            members.Add(currentMember)
        End If

        MemberCount = members.Count
        ' With zero members no dialog is shown, selectedObjects stays an empty ParserObjects, and
        ' the method returns an empty string below.
        If MemberCount = 1 Then
            Using filterDialog As New DialogSelectFilterMembers(hierarchy, Me.CurrentAxisDimension, True)
                filterDialog.VisualStyle = Me.VisualStyle
                filterDialog.MultiSelect = True
                filterDialog.Initialise(currentMember)
                filterDialog.ShowDialog()
                If filterDialog.IsAccepted Then
                    selectedObjects = CType(filterDialog.GetMembersAsParsers, ParserObjects)
                End If
            End Using
        ElseIf MemberCount > 1 Then
            Using filterDialog As New DialogSelectFilterMembers(hierarchy, Me.CurrentAxisDimension, True)
                filterDialog.VisualStyle = Me.VisualStyle
                filterDialog.MultiSelect = True
                For Each selectedMember As Member In members
                    ' Initialise is called once for each gathered member, in list order.
                    filterDialog.Initialise(selectedMember)
                Next
                filterDialog.ShowDialog()
                If filterDialog.IsAccepted Then
                    selectedObjects = CType(filterDialog.GetMembersAsParsers, ParserObjects)
                End If
            End Using
        End If

        If selectedObjects Is Nothing Then
            Return sFilterString
        End If

        ' A dialog that is not accepted, or an empty selection, leaves the existing filters
        ' untouched.
        If selectedObjects.Count <= 0 Then
            Return sFilterString
        End If

        ' Replace the filter entries of this hierarchy with the selected members
        Me.ParserBuilder.Filters.RemoveHierarchy(MyParserFilterMember.Parent.Element)
        For Each ParserObject As ParserObject In selectedObjects
            Me.ParserBuilder.Filters.Items.Add(ParserObject)
        Next

        ' IsChanged marks the filters as modified before the MDX string is generated from
        ' mvarParserBuilder.
        Me.ParserBuilder.Filters.IsChanged = True
        sFilterString = mvarParserBuilder.GetMdx()
        Return sFilterString

    End Function

End Class
