Imports System.Runtime.CompilerServices

Namespace Win.OLAP
	Partial Public MustInherit Class PivotTable
		Inherits C1.Win.C1FlexGrid.C1FlexGrid

' Moved out of PivotTable.31.vb: PasteMember and PasteMembers were written against another
' design of the class (a PivotQueryParser with a Slicer that takes a PivotQuery flag, filters
' that hold a Member); this class has neither and nothing calls the two methods, so they stay
' out of the build (README).

        ''' <summary>
        ''' Puts MySource in the slicer for its hierarchy. Only hierarchies in MyHierarchies that
        ''' already have a filter member on the report's server, database and cube are touched. If
        ''' none qualify, nothing changes and no query runs.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Sub PasteMember(MySource As Cydalio.Connectors.Olap.Member, MyHierarchies As DBHierarchies)
            If (MySource Is Nothing) Then Exit Sub
            If (MySource.Hierarchy Is Nothing) Then Exit Sub
            If (Me.PivotData Is Nothing) Then Exit Sub
            'the hierarchy
            Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = CType(MySource.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
            Dim PivotFilters As Cydalio.Olap.Data.PivotFilters = CType(Me.PivotData.PivotFilters, Cydalio.Olap.Data.PivotFilters)
            Dim MemberList As New List(Of Cydalio.Connectors.Olap.Member)
            'look to where to paste member
            Dim aMember As Cydalio.Connectors.Olap.Member = Nothing
            ' Each hierarchy adds at most one filter member: the first filter with that unique
            ' name, a member set, and a matching server, database and cube. Unique names compare
            ' case-sensitively, while server, database and cube names ignore case.
            If (MyHierarchies IsNot Nothing AndAlso MyHierarchies.Count > 0) Then
                For Each MyHierarchy In MyHierarchies
                    'look for the member in the filter list
                    For Each MyFilter As Cydalio.Olap.Data.PivotFilter In PivotFilters
                        If (String.Equals(MyFilter.Heirarchy.UniqueName, MyHierarchy.UniqueName) AndAlso MyFilter.Member IsNot Nothing) Then
                            'the hierarchy has to be on the same server, database and cube
                            If String.Equals(MyHierarchy.Server.Name.ToUpper, Me.PivotData.Cube.Server.Name.ToUpper) Then
                                If String.Equals(MyHierarchy.Database.Name.ToUpper, Me.PivotData.Cube.Database.Name.ToUpper) Then
                                    If String.Equals(MyHierarchy.Cube.Name.ToUpper, Me.PivotData.Cube.Name.ToUpper) Then
                                        aMember = TryCast(MyFilter.Member, Cydalio.Connectors.Olap.Member)
                                        If (aMember IsNot Nothing) Then
                                            'add member..
                                            MemberList.Add(aMember)
                                        End If
                                        ' This leaves only the filter loop, and only after a full
                                        ' match. A filter from another cube does not stop the
                                        ' search.
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next
            End If

            If (MemberList IsNot Nothing AndAlso MemberList.Count > 0) Then
                ' Any exception ends the paste without notice. Slicer changes made before it stay
                ' in place.
                Try
                    For Each aMember In MemberList
                        ' Each collected hierarchy is replaced in the slicer. The source's
                        ' hierarchy gets the pasted member. Every other collected hierarchy falls
                        ' back to its default member, or keeps its current filter member when it
                        ' has no default.
                        Me.PivotQueryParser.Slicer.RemoveHierarchy(aMember.Hierarchy)
                        If String.Equals(aMember.Hierarchy.UniqueName, MySource.Hierarchy.UniqueName) Then
                            'add member
                            Me.PivotQueryParser.Slicer.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(MySource))
                        Else
                            Dim DefaultMember As Cydalio.Connectors.Olap.Member = CType(aMember.Hierarchy.DefaultMember, Cydalio.Connectors.Olap.Member)
                            If (DefaultMember IsNot Nothing) Then
                                Me.PivotQueryParser.Slicer.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(DefaultMember))
                            Else
                                Me.PivotQueryParser.Slicer.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(aMember))
                            End If
                        End If
                    Next
                    Me.PivotQueryParser.Slicer.PivotQuery = True
                    'then rebuild query
                    Dim PivotTableMemberCommand As String = CType(Me.mvarParserBuilder, String)
                    If (Not String.IsNullOrEmpty(PivotTableMemberCommand)) Then
                        Me.ExecuteQuery(PivotTableMemberCommand, False)
                    End If
                Catch MyException As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' This works like PasteMember but sets several members on one hierarchy. A single member
        ''' is passed on to PasteMember.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Sub PasteMembers(MySource As Cydalio.Connectors.Olap.Members, MyHierarchies As DBHierarchies)
            If (MySource Is Nothing) Then Exit Sub
            If (MySource.Count <= 0) Then Exit Sub
            If (MySource.Count = 1) Then
                Me.PasteMember(MySource(0), MyHierarchies)
                Exit Sub
            End If
            If (MySource(0).Hierarchy Is Nothing) Then Exit Sub
            If (Me.PivotData Is Nothing) Then Exit Sub
            'the hierarchy
            Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = CType(MySource(0).Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
            Dim PivotFilters As Cydalio.Olap.Data.PivotFilters = CType(Me.PivotData.PivotFilters, Cydalio.Olap.Data.PivotFilters)
            Dim MemberList As New List(Of Cydalio.Connectors.Olap.Member)
            'look to where to paste member
            Dim aMember As Cydalio.Connectors.Olap.Member = Nothing
            If (MyHierarchies IsNot Nothing AndAlso MyHierarchies.Count > 0) Then
                For Each MyHierarchy In MyHierarchies
                    'look for the member in the filter list
                    For Each MyFilter As Cydalio.Olap.Data.PivotFilter In PivotFilters
                        If (String.Equals(MyFilter.Heirarchy.UniqueName, MyHierarchy.UniqueName) AndAlso MyFilter.Member IsNot Nothing) Then
                            'the hierarchy has to be on the same server, database and cube
                            If String.Equals(MyHierarchy.Server.Name.ToUpper, Me.PivotData.Cube.Server.Name.ToUpper) Then
                                If String.Equals(MyHierarchy.Database.Name.ToUpper, Me.PivotData.Cube.Database.Name.ToUpper) Then
                                    If String.Equals(MyHierarchy.Cube.Name.ToUpper, Me.PivotData.Cube.Name.ToUpper) Then
                                        aMember = TryCast(MyFilter.Member, Cydalio.Connectors.Olap.Member)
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
                        Me.PivotQueryParser.Slicer.RemoveHierarchy(aMember.Hierarchy)
                        If String.Equals(aMember.Hierarchy.UniqueName, MySource(0).Hierarchy.UniqueName) Then
                            'add members
                            For Each MyMember As Cydalio.Connectors.Olap.Member In MySource
                                Me.PivotQueryParser.Slicer.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(MyMember))
                            Next
                        Else
                            Dim CurrentParam As Cydalio.Connectors.Olap.Member = CType(aMember.Hierarchy.DefaultMember, Cydalio.Connectors.Olap.Member)
                            If (CurrentParam IsNot Nothing) Then
                                Me.PivotQueryParser.Slicer.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(CurrentParam))
                            Else
                                Me.PivotQueryParser.Slicer.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(aMember))
                            End If
                        End If
                    Next
                    Me.PivotQueryParser.Slicer.PivotQuery = True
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
