' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap
Imports System.Linq
Imports Cydalio.Common

Namespace Win.OLAP.Source
    Partial Public Class DialogSelectFilterMembers

' Moved out of DialogSelectFilterMembers.10.vb: the tree path helpers, which only the moved Initialise (DialogSelectFilterMembers.9.Other.vb) calls
' and which rest on the moved member loader AddMemberMembers.

        Private Sub CheckAllChildNodes(ByRef MyUniqueName As String, ByVal MyNodes As TreeNodeCollection)
            ' Walks the tree depth first and ticks a node whose Member or Measure tag has the
            ' given unique name; String.Equals compares ordinally, so case must match.
            Dim n As TreeNode

            For Each n In MyNodes
                If n.Tag IsNot Nothing Then
                    Select Case True
                        ' The test is on the exact runtime type, so a tag whose type only derives
                        ' from Member or Measure matches neither case.
                        Case n.Tag.GetType Is GetType(Member)
                            With CType(n.Tag, Member)
                                If .UniqueName.Equals(MyUniqueName) Then
                                    n.Checked = True
                                    ' Exit For ends the scan of this one collection only; after a
                                    ' match in a recursive call, the caller's loop goes on with
                                    ' its next sibling.
                                    Exit For
                                End If
                            End With
                        Case n.Tag.GetType Is GetType(Measure)
                            With CType(n.Tag, Measure)
                                If .UniqueName.Equals(MyUniqueName) Then
                                    n.Checked = True
                                    Exit For
                                End If
                            End With
                    End Select
                End If
                ' Examine child nodes
                If n.GetNodeCount(False) > 0 Then
                    ' A node whose only child is the placeholder text has not loaded its children
                    ' yet, so the search covers loaded nodes only and never visits the
                    ' placeholder.
                    If Not ((n.GetNodeCount(False) = 1) AndAlso n.Nodes(0).Text = "_node_Dummy_") Then
                        CheckAllChildNodes(MyUniqueName, n.Nodes)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the member's ancestors ordered by depth, index 0 the top level and the last
        ''' index the member itself. Example: at depth 2 the list gets three slots holding the
        ''' member, the query asks for Ancestor(member,2), Ancestor(member,1) and
        ''' Ancestor(member,0), and each result lands in the slot of its own LevelDepth.
        ''' </summary>
        Private Function GetAncestors(ByVal MyMember As Member) As List(Of Member)
            Dim iCounter As Integer
            Dim MyMemberAncestors As List(Of Member)
            Dim MyMdxQuery As String = String.Empty

            MyMemberAncestors = New List(Of Member)

            Try
                ' initialise all 
                If MyMember.LevelDepth > 0 Then
                    ' The loop runs LevelDepth + 1 times, one slot per depth; a slot the query
                    ' does not fill keeps the member.
                    For iCounter = 0 To MyMember.LevelDepth
                        MyMemberAncestors.Add(MyMember)
                    Next
                End If

                ' A member at depth 0 skips both blocks and gets an empty list, not a list holding
                ' itself.
                If MyMember.LevelDepth > 0 Then
                    MyMdxQuery = "SELECT" & vbCrLf
                    ' Build Query for Set Ancestors
                    MyMdxQuery += "{" & vbCrLf
                    For iCounter = MyMember.LevelDepth To 0 Step -1
                        MyMdxQuery += "Ancestor("
                        MyMdxQuery += MyMember.UniqueName & ","
                        ' Depth of hierarchy result for that dimension
                        MyMdxQuery += iCounter.ToString
                        MyMdxQuery += ")"
                        If iCounter > 0 Then MyMdxQuery += "," & vbCrLf Else MyMdxQuery += vbCrLf
                    Next
                    MyMdxQuery += "}" & vbCrLf
                    MyMdxQuery += "ON AXIS(0)" & vbCrLf
                    MyMdxQuery += "FROM" & vbCrLf
                    MyMdxQuery += "[" & Hierarchy.Cube.Name & "]"

                    Dim MyAncestors As Members = Hierarchy.Cube.Members(MyMember.Hierarchy, MyMdxQuery)
                    If (MyAncestors IsNot Nothing AndAlso MyAncestors.Count > 0) Then
                        For Each x As Member In MyAncestors
                            ' Indexing by LevelDepth orders the ancestors whatever order the
                            ' server returns; a depth outside the list's range makes the List
                            ' indexer throw into the Catch below.
                            MyMemberAncestors(x.LevelDepth) = x
                        Next
                    End If
                End If
            Catch ex As Exception
                ' Just in case there were problems in dimension member ragged structures
                MyMemberAncestors.Clear()
                ' After any failure the caller gets a one-entry list holding just the member.
                MyMemberAncestors.Add(MyMember)
            End Try
            Return MyMemberAncestors
        End Function

        ''' <summary>
        ''' Opens the tree along the members in MyMemberCollection, such as a GetAncestors list. A
        ''' Member node is expanded only when it is in the collection and the collection also holds
        ''' another member at a greater depth. Example: with [top(0), parent(1), member(2)] the top
        ''' and parent nodes open while the member's own node does not.
        ''' </summary>
        Private Sub PopulateTree(ByVal MyMemberCollection As List(Of Member), ByRef MyMdxTableCellMember As Member, ByVal MyNodes As TreeNodeCollection)
            Dim n As TreeNode
            Dim boolIsMustExpand As Boolean
            Dim iCounter As Integer

            For Each n In MyNodes
                boolIsMustExpand = False
                If Not n.Tag Is Nothing Then
                    If n.Tag.GetType Is GetType(Member) Then
                        With CType(n.Tag, Member)
                            For iCounter = 0 To MyMemberCollection.Count - 1
                                ' This first scan only finds whether the node is in the
                                ' collection; the flag is then reset and reused for the depth
                                ' test.
                                boolIsMustExpand = .UniqueName.Equals(MyMemberCollection(iCounter).UniqueName)
                                If boolIsMustExpand Then Exit For
                            Next
                            If boolIsMustExpand Then
                                boolIsMustExpand = False
                                ' Look for children of already drilled children 
                                ' because it has to be expanded also
                                For iCounter = 0 To MyMemberCollection.Count - 1
                                    If (Not .UniqueName.Equals(MyMemberCollection(iCounter).UniqueName)) AndAlso (MyMemberCollection(iCounter).LevelDepth > .LevelDepth) Then
                                        boolIsMustExpand = True
                                        Exit For
                                    End If
                                Next

                            End If

                            If boolIsMustExpand Then
                                ' A sole placeholder child means children are not loaded: it is
                                ' cleared and AddMemberMembers fills the node before recursing
                                ' into it.
                                If (n.GetNodeCount(False) = 1) AndAlso n.Nodes(0).Text = "_node_Dummy_" Then
                                    n.Nodes.Clear()
                                    ' Populate Members
                                    AddMemberMembers(tvAvailableMembers, n)
                                    If (n.GetNodeCount(False) > 0) Then
                                        ' If it does not has any leaf (children) no need to drill any more
                                        If (n.GetNodeCount(False) = 1) AndAlso n.Nodes(0).Text = "_node_Dummy_" Then
                                            ' When the loaded children are only a placeholder
                                            ' again, the node stays collapsed and the walk stops
                                            ' there.
                                            n.Collapse()
                                        Else
                                            n.Expand()
                                            PopulateTree(MyMemberCollection, MyMdxTableCellMember, n.Nodes)
                                        End If
                                    End If
                                Else
                                    ' It has been filled up with children member
                                    ' Might be collapsed or opened for enhancement, so only 
                                    ' drill down based on its status
                                    If n.IsExpanded Then
                                        ' Already loaded nodes are walked further only while open,
                                        ' so collapsed branches are left as they are.
                                        PopulateTree(MyMemberCollection, MyMdxTableCellMember, n.Nodes)
                                    End If
                                End If
                            End If
                        End With
                    End If
                End If
            Next
        End Sub

End Class
End Namespace
