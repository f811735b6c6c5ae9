' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.19.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

    Protected Overridable Sub OnMenuAddMemberChildren(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim tsMenu As System.Windows.Forms.ToolStripMenuItem
        Dim ParentMember As Cydalio.Connectors.Olap.Member
        Dim Member As Cydalio.Connectors.Olap.Member
        Dim CurNode, NewNode As System.Windows.Forms.TreeNode
        Dim Members As Cydalio.Connectors.Olap.Members
        Dim bError As Boolean

        ' Both the sender and the selected node must pass these checks. The sender must be a
        ' ToolStripMenuItem whose Tag is exactly a Member, and the selected node's Tag must also
        ' be exactly a Member. Any failure returns before the cursor or the tree update state
        ' changes. The children are fetched for the menu's Member, not for the node's.
        bError = MySender Is Nothing
        If bError = True Then Exit Sub
        bError = MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) = False
        If bError = True Then Exit Sub
        tsMenu = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        bError = tsMenu Is Nothing
        If bError = True Then Exit Sub
        bError = tsMenu.Tag Is Nothing
        If bError = True Then Exit Sub
        bError = tsMenu.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member) = False
        If bError = True Then Exit Sub
        ParentMember = CType(tsMenu.Tag, Cydalio.Connectors.Olap.Member)
        CurNode = Me.SelectedNode
        bError = CurNode Is Nothing
        If bError = True Then Exit Sub
        bError = CurNode.Tag Is Nothing
        If bError = True Then Exit Sub
        bError = CurNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member) = False
        If bError = True Then Exit Sub
        Members = SelectMemberMembers(ParentMember)

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.BeginUpdate()
        ' bError is reused as a plain flag here: True means there are members to show. Old
        ' children are cleared only in that case.
        bError = Members IsNot Nothing AndAlso Members.Count > 0
        If bError = True Then
            CurNode.Nodes.Clear()
            For Each Member In Members
                ' A member with an empty UniqueName gets image 82, and every other member gets
                ' image 84.
                bError = Member.UniqueName = ""
                If bError = True Then
                    NewNode = New TreeNode(CType(Member.Caption, String), 82, 82)
                Else
                    NewNode = New TreeNode(CType(Member.Caption, String), 84, 84)
                End If
                NewNode.Tag = Member
                CurNode.Nodes.Add(NewNode)
                ' A member with ChildrenCount above zero gets a placeholder child, so it shows an
                ' expand glyph before its own children are loaded.
                bError = CType(Member.ChildrenCount, Long) > 0
                If bError = True Then
                    NewNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                End If
            Next Member

            bError = CurNode.Nodes.Count > 0
            If bError = True Then
                CurNode.Expand()
            End If
        End If
        ' When no members came back and the node has no children, a placeholder is put back so the
        ' node stays expandable.
        bError = CurNode.GetNodeCount(False) = 0
        If bError = True Then
            CurNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        End If
        Me.EndUpdate()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
End Class
End Namespace
