' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Conversion
Imports Cydalio.Common.Data
Imports C1.Win.C1Input
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.12.vb: members that nothing reaches (no caller, handler or override in the built code),
' written against another object model (names that exist nowhere in this program).

    Protected Overridable Sub AddLevelMembers(ByVal ParentNode As TreeNode)
        If ParentNode Is Nothing Then Exit Sub
        If ParentNode.Tag Is Nothing Then Exit Sub
        If Not ParentNode.Tag.GetType Is GetType(Level) Then Exit Sub

        Dim MyLevel As Level

        ' The wait cursor and the suspended redraw are undone only at the end of this method,
        ' after every node has been added.
        Me.Cursor = Cursors.WaitCursor

        MyLevel = CType(ParentNode.Tag, Level)
        Dim MyMembers As Members = Nothing
        ' A level at or above the hierarchy's MaxMembers goes through the search dialog instead of
        ' a full load. With MaxMembers 500, a level of 1200 members opens SelectLevelMembers,
        ' while one of 300 members is read whole from Provider.
        If MyLevel.MemberCount >= MyLevel.Hierarchy.MaxMembers Then
            MyMembers = SelectLevelMembers(MyLevel)
        Else
            MyMembers = Provider.GetLevelMembers(MyLevel)
        End If

        Me.BeginUpdate()
        If Not MyMembers Is Nothing AndAlso MyMembers.Count > 0 Then
            Dim myParentNode As TreeNode
            For Each mvarMember As Member In MyMembers
                ' An empty Formula gets image index 82 and any other formula gets 84, for both the
                ' normal and the selected image.
                If mvarMember.Formula = "" Then
                    myParentNode = New TreeNode(mvarMember.Caption, 82, 82)
                Else
                    myParentNode = New TreeNode(mvarMember.Caption, 84, 84)
                End If
                myParentNode.Tag = mvarMember
                ParentNode.Nodes.Add(myParentNode)
                ' A member with children gets a placeholder child, so the TreeView shows an expand
                ' glyph before that member's own children are loaded.
                If mvarMember.Children > 0 Then
                    myParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                End If
            Next
        End If
        ' When the parent ends up with no children (a cancelled search, no conditions or an empty
        ' result), it still gets a placeholder and stays expandable.
        If ParentNode.GetNodeCount(False) = 0 Then
            ParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        End If
        Me.EndUpdate()
        Me.Cursor = Cursors.Default
    End Sub
    Protected Overridable Sub AddMemberMembers(ByVal ParentNode As TreeNode)
        If ParentNode Is Nothing Then Exit Sub
        If ParentNode.Tag Is Nothing Then Exit Sub
        ' This is an exact-type check, so a subclass of Member is rejected just like any other
        ' tag.
        If Not ParentNode.Tag.GetType Is GetType(Member) Then Exit Sub

        Dim MyMembers As Members
        Dim mvrMember As Member

        Me.Cursor = Cursors.WaitCursor

        Dim mySubChidrenCount As Integer
        mvrMember = CType(ParentNode.Tag, Member)
        MyMembers = Nothing
        ' A member whose Children count is at or above MaxMembers is checked more closely before
        ' the dialog opens. A count of exactly 1000 is replaced by the cube's
        ' GetMemberChildrenCount for its unique name, and any other count in that range is treated
        ' as 1000.
        If mvrMember.Children >= mvrMember.Hierarchy.MaxMembers Then
            mySubChidrenCount = 1000
            If mvrMember.Children = 1000 Then
                mySubChidrenCount = mvarCube.GetMemberChildrenCount(mvrMember.UniqueName)
                ' Comparing an Integer to Nothing tests for 0, so a zero count from the cube falls
                ' back to 1000.
                If mySubChidrenCount = Nothing Then mySubChidrenCount = 1000
            End If

            ' With MaxMembers 800, Children 1000 and a real count of 600 loads directly from
            ' Provider. Children 900 keeps the count at 1000 and opens SelectMemberMembers.
            If mySubChidrenCount >= mvrMember.Hierarchy.MaxMembers Then
                MyMembers = SelectMemberMembers(mvrMember)
            Else
                MyMembers = Provider.GetMemberMembers(mvrMember)
            End If
        Else
            MyMembers = Provider.GetMemberMembers(mvrMember)
        End If

        Me.BeginUpdate()
        If Not MyMembers Is Nothing AndAlso MyMembers.Count > 0 Then
            Dim myParentNode As TreeNode

            For Each mvarMember As Member In MyMembers
                If mvarMember.Formula = "" Then
                    myParentNode = New TreeNode(mvarMember.Caption, 82, 82)
                Else
                    myParentNode = New TreeNode(mvarMember.Caption, 84, 84)
                End If
                myParentNode.Tag = mvarMember
                ParentNode.Nodes.Add(myParentNode)

                If mvarMember.Children > 0 Then
                    myParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                End If
            Next
        End If
        If ParentNode.GetNodeCount(False) = 0 Then
            ParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        End If
        Me.EndUpdate()
        Me.Cursor = Cursors.Default
    End Sub
End Class
End Namespace
