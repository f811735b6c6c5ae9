' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
Partial Public Class DialogSelectFilterMembers

' Moved out of DialogSelectFilterMembers.5.vb: handlers nothing wires and the helpers only they call, written for another designer of the dialog (TreeViewMembers as a member, chkExclude, tvTree, FilterMdx) and another OLAP
' model (Level.Members/Cardinality, Member.Children/ChildrenCount/Connection, FilterOptionEnum.IsChildOf/DoesEqual/BeginsWith..., DialogSearchMembersComplex.IsFilterSet); DialogSelectFilterMembers.Gaps.vb
' expands the tree plainly.

    Private Sub PrepareSelectedMembers(ByVal MyNodes As TreeNodeCollection)
        Dim FDes As Boolean
        Dim FMember As Boolean
        For Each MyNode As TreeNode In MyNodes
            FDes = MyNode.Checked AndAlso Not (MyNode.Tag Is Nothing)
            If FDes Then
                ' The exact runtime type is compared, so a type derived from Member or
                ' CalculatedMember is not added to the filter.
                FMember = (MyNode.Tag.GetType Is GetType(Global.Cydalio.Connectors.Olap.Member))
                If FMember Then
                    Me.FilterMdx.Add(New ParserObject(CType(MyNode.Tag, Global.Cydalio.Connectors.Olap.Member)))
                Else
                    FMember = (MyNode.Tag.GetType Is GetType(CalculatedMember))
                    If FMember Then
                        Me.FilterMdx.Add(New ParserObject(CType(MyNode.Tag, CalculatedMember)))
                    End If
                End If
            End If
            FMember = MyNode.GetNodeCount(False) > 0
            If FMember Then
                ' A lone "_node_Dummy_" child marks a branch that was never expanded. Its subtree
                ' holds no real members, so recursion is skipped there.
                FDes = (MyNode.GetNodeCount(False) = 1) AndAlso (MyNode.Nodes(0).Text = "_node_Dummy_")
                If Not FDes Then
                    PrepareSelectedMembers(MyNode.Nodes)
                End If
            End If
        Next
    End Sub

    Private Sub tvAvailableMembers_BeforeExpand(MySender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs)
        Dim myTn As TreeNode
        myTn = e.Node
        Dim FDummy As Boolean
        Dim FDimension As Boolean
        FDummy = myTn Is Nothing
        If FDummy Then
            Exit Sub
        End If
        FDummy = myTn.Tag Is Nothing
        If FDummy Then
            Exit Sub
        End If
        FDummy = Not (myTn.Nodes.Count = 1)
        If FDummy Then
            Exit Sub
        End If
        FDummy = Not (myTn.Nodes(0).Text = "_node_Dummy_")
        If FDummy Then
            Exit Sub
        End If

        FDimension = True
        ' The second "=" is a comparison, so FDummy is True only when the tag is exactly a Level.
        FDummy = FDimension = (myTn.Tag.GetType Is GetType(Level))
        If FDummy Then
            ' The placeholder is removed before loading so it never sits beside real children.
            myTn.Nodes.Clear()
            AddLevelMembers(Me.tvAvailableMembers, myTn)
        Else
            FDummy = FDimension = (myTn.Tag.GetType Is GetType(Global.Cydalio.Connectors.Olap.Member))
            If FDummy Then
                myTn.Nodes.Clear()
                AddMemberMembers(Me.tvAvailableMembers, myTn)
            End If
        End If

    End Sub

End Class
End Namespace
