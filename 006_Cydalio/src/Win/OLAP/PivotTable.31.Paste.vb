' Puts a picked member or set of members into this pivot's filter selection and reruns its query.
' Both methods scan the builder's filter ParserObjects for hierarchies listed in the given
' DBHierarchies whose server, database and cube match PivotData's cube. Each hierarchy found is
' removed from the filter parser. The pasted members are added back for the source's own
' hierarchy; every other hierarchy gets its default member. The filter parser then extracts its
' objects again and prepares its WHERE MDX, and the builder's command text is executed.
' PasteMembers passes a single-member collection to PasteMember, so pasting one member behaves the
' same through either method.
Imports System.Runtime.CompilerServices

Namespace Win.OLAP
	Partial Public MustInherit Class PivotTable
		Inherits C1.Win.C1FlexGrid.C1FlexGrid

' Moved out of PivotTable.31.vb. The filter members are the parser objects of the builder's
' filter axis; 011's main window calls these to cascade a picked member to the next panels.

        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Sub PasteMember(MySource As Cydalio.Connectors.Olap.Member, MyHierarchies As DBHierarchies)
            ' Nothing happens without a source member, its hierarchy, or PivotData, whose cube the
            ' match below is checked against.
            If (MySource Is Nothing) Then Exit Sub
            If (MySource.Hierarchy Is Nothing) Then Exit Sub
            If (Me.PivotData Is Nothing) Then Exit Sub
            'the hierarchy
            Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = CType(MySource.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
            ' This is the live collection: the items found here are later removed and re-added
            ' through FilterParser.
            Dim PivotFilters As Cydalio.OlapParser.ParserObjects = Me.ParserBuilder.FilterParser.ParserObjects
            Dim MemberList As New List(Of Cydalio.Connectors.Olap.Member)
            'look to where to paste member
            Dim aMember As Cydalio.Connectors.Olap.Member = Nothing
            ' Only hierarchies passed in MyHierarchies are candidates. If it is Nothing or empty,
            ' MemberList stays empty, so the filter is unchanged and no query runs.
            If (MyHierarchies IsNot Nothing AndAlso MyHierarchies.Count > 0) Then
                For Each MyHierarchy In MyHierarchies
                    'look for the member in the filter list
                    For Each MyFilter As Cydalio.OlapParser.ParserObject In PivotFilters
                        ' A filter matches when its parser hierarchy's UniqueName equals the
                        ' candidate's exactly (case-sensitive) and it holds a server object.
                        If (MyFilter.ParserHierarchy IsNot Nothing AndAlso String.Equals(MyFilter.ParserHierarchy.UniqueName, MyHierarchy.UniqueName) AndAlso MyFilter.ServerObject IsNot Nothing) Then
                            'the hierarchy has to be on the same server, database and cube
                            If String.Equals(MyHierarchy.Server.Name.ToUpper, Me.PivotData.Cube.Server.Name.ToUpper) Then
                                If String.Equals(MyHierarchy.Database.Name.ToUpper, Me.PivotData.Cube.Database.Name.ToUpper) Then
                                    If String.Equals(MyHierarchy.Cube.Name.ToUpper, Me.PivotData.Cube.Name.ToUpper) Then
                                        ' TryCast gives Nothing when the server object is not a
                                        ' Member. In that case nothing is added, but the search
                                        ' for this hierarchy still ends.
                                        aMember = TryCast(MyFilter.ServerObject, Cydalio.Connectors.Olap.Member)
                                        If (aMember IsNot Nothing) Then
                                            'add member..
                                            MemberList.Add(aMember)
                                        End If
                                        ' Exit For leaves only the inner filter loop, so each
                                        ' candidate hierarchy contributes at most one member,
                                        ' taken from the first filter that matches.
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next
            End If

            If (MemberList IsNot Nothing AndAlso MemberList.Count > 0) Then
                Try
                    ' Each hierarchy found has its filter dropped and replaced. For example, if
                    ' Date and Product are both found and the source is a Product member, the
                    ' Product filter becomes the source member and the Date filter is reset to
                    ' Date's default member.
                    For Each aMember In MemberList
                        Me.ParserBuilder.FilterParser.RemoveHierarchy(aMember.Hierarchy)
                        If String.Equals(aMember.Hierarchy.UniqueName, MySource.Hierarchy.UniqueName) Then
                            'add member
                            Me.ParserBuilder.FilterParser.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(MySource))
                        Else
                            ' DefaultMember is a unique name resolved through the cube. If it does
                            ' not resolve, the member that was filtered before is put back, so the
                            ' hierarchy stays on the filter axis.
                            Dim DefaultMember As Cydalio.Connectors.Olap.Member = aMember.Hierarchy.Cube.MemberFromUniqueName(aMember.Hierarchy.DefaultMember)
                            If (DefaultMember IsNot Nothing) Then
                                Me.ParserBuilder.FilterParser.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(DefaultMember))
                            Else
                                Me.ParserBuilder.FilterParser.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(aMember))
                            End If
                        End If
                    Next
                    ' Once all edits are done, the parser extracts its object list again and
                    ' rebuilds the WHERE MDX before the command text is read.
                    Me.ParserBuilder.FilterParser.ExtractParserObjects(Me.ParserBuilder.FilterParser.ParserObjects)
                    Me.ParserBuilder.FilterParser.PrepareWhereMdx(True)
                    'then rebuild query
                    Dim PivotTableMemberCommand As String = CType(Me.mvarParserBuilder, String)
                    If (Not String.IsNullOrEmpty(PivotTableMemberCommand)) Then
                        Me.ExecuteQuery(PivotTableMemberCommand, False)
                    End If
                Catch MyException As Exception
                End Try
            End If
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Sub PasteMembers(MySource As Cydalio.Connectors.Olap.Members, MyHierarchies As DBHierarchies)
            ' An empty collection does nothing, and exactly one member goes through PasteMember.
            If (MySource Is Nothing) Then Exit Sub
            If (MySource.Count <= 0) Then Exit Sub
            If (MySource.Count = 1) Then
                Me.PasteMember(MySource(0), MyHierarchies)
                Exit Sub
            End If
            ' Only the first member's hierarchy is checked here and compared below; the other
            ' members are added under it as they are.
            If (MySource(0).Hierarchy Is Nothing) Then Exit Sub
            If (Me.PivotData Is Nothing) Then Exit Sub
            'the hierarchy
            Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = CType(MySource(0).Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
            Dim PivotFilters As Cydalio.OlapParser.ParserObjects = Me.ParserBuilder.FilterParser.ParserObjects
            Dim MemberList As New List(Of Cydalio.Connectors.Olap.Member)
            'look to where to paste member
            Dim aMember As Cydalio.Connectors.Olap.Member = Nothing
            ' This is the same search as in PasteMember, with the same rules for matching server,
            ' database and cube.
            If (MyHierarchies IsNot Nothing AndAlso MyHierarchies.Count > 0) Then
                For Each MyHierarchy In MyHierarchies
                    'look for the member in the filter list
                    For Each MyFilter As Cydalio.OlapParser.ParserObject In PivotFilters
                        If (MyFilter.ParserHierarchy IsNot Nothing AndAlso String.Equals(MyFilter.ParserHierarchy.UniqueName, MyHierarchy.UniqueName) AndAlso MyFilter.ServerObject IsNot Nothing) Then
                            'the hierarchy has to be on the same server, database and cube
                            If String.Equals(MyHierarchy.Server.Name.ToUpper, Me.PivotData.Cube.Server.Name.ToUpper) Then
                                If String.Equals(MyHierarchy.Database.Name.ToUpper, Me.PivotData.Cube.Database.Name.ToUpper) Then
                                    If String.Equals(MyHierarchy.Cube.Name.ToUpper, Me.PivotData.Cube.Name.ToUpper) Then
                                        aMember = TryCast(MyFilter.ServerObject, Cydalio.Connectors.Olap.Member)
                                        If (aMember IsNot Nothing) Then
                                            'add member..
                                            MemberList.Add(aMember)
                                        End If
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next
            End If

            If (MemberList IsNot Nothing AndAlso MemberList.Count > 0) Then
                Try
                    For Each aMember In MemberList
                        Me.ParserBuilder.FilterParser.RemoveHierarchy(aMember.Hierarchy)
                        ' When the first member's hierarchy matches, every member of MySource
                        ' becomes its own filter object; for example, pasting three months adds
                        ' three ParserObjects for that hierarchy.
                        If String.Equals(aMember.Hierarchy.UniqueName, MySource(0).Hierarchy.UniqueName) Then
                            'add members
                            For Each MyMember As Cydalio.Connectors.Olap.Member In MySource
                                Me.ParserBuilder.FilterParser.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(MyMember))
                            Next
                        Else
                            ' Other hierarchies fall back to their default member, or to the
                            ' previous member if the default does not resolve.
                            Dim CurrentParam As Cydalio.Connectors.Olap.Member = aMember.Hierarchy.Cube.MemberFromUniqueName(aMember.Hierarchy.DefaultMember)
                            If (CurrentParam IsNot Nothing) Then
                                Me.ParserBuilder.FilterParser.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(CurrentParam))
                            Else
                                Me.ParserBuilder.FilterParser.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(aMember))
                            End If
                        End If
                    Next
                    ' Rebuilding and running the query works as in PasteMember, and failures are
                    ' likewise ignored.
                    Me.ParserBuilder.FilterParser.ExtractParserObjects(Me.ParserBuilder.FilterParser.ParserObjects)
                    Me.ParserBuilder.FilterParser.PrepareWhereMdx(True)
                    'then rebuild query
                    Dim PivotTableMemberCommand As String = CType(Me.mvarParserBuilder, String)
                    If (Not String.IsNullOrEmpty(PivotTableMemberCommand)) Then
                        Me.ExecuteQuery(PivotTableMemberCommand, False)
                    End If
                Catch MyException As Exception
                End Try
            End If
        End Sub

	End Class
End Namespace
