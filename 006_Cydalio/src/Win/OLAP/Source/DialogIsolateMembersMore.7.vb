Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Private Sub CheckNodeSelected(ByVal MyTreeNode As TreeNode)
        'This sub looks down the tree of parent-->children for a checked member.
        'Once one is found, there is nothing more to do.
        If mvarIsNodeChecked Then Exit Sub

        'If we reached here, we are still looking through the sub nodes
        Dim MyNodes As TreeNode
        Dim MyEnumerator As System.Collections.IEnumerator
        Try
            MyEnumerator = MyTreeNode.Nodes.GetEnumerator
            Do While MyEnumerator.MoveNext
                MyNodes = CType(MyEnumerator.Current, TreeNode)
                If MyNodes.Tag IsNot Nothing AndAlso MyNodes.Checked Then
                    ' Exact type match, so a type derived from Member or CalculatedMember is not
                    ' counted. A checked node with no Tag or with another Tag type does not end
                    ' the search, and its children are still searched.
                    If MyNodes.Tag.GetType Is GetType(Member) Then
                        'If this is a real member, all we needed is to find a check somewhere
                        mvarIsNodeChecked = True
                        Exit Sub
                    ElseIf MyNodes.Tag.GetType Is GetType(CalculatedMember) Then
                        'This case it is a calculated member
                        mvarIsNodeChecked = True
                        Exit Sub
                    End If
                End If

                'OK. Here we will take our chances for recursive call.
                If MyNodes.Nodes.Count > 0 Then
                    ' Recursion depth equals the tree depth. Once a child call sets the flag, any
                    ' further calls return at once.
                    CheckNodeSelected(MyNodes)
                End If
            Loop
        Finally
            ' The Finally block also runs on the Exit Sub paths, so the enumerator is disposed
            ' when a match is found.
            If TypeOf MyEnumerator Is IDisposable Then CType(MyEnumerator, IDisposable).Dispose()
        End Try
    End Sub

    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer, ByRef MyTreeView As TreeView) As TreeNode
        Dim MyNode As TreeNode
        Dim r As System.Drawing.Rectangle
        Dim MyPointer As System.Drawing.Point
        Dim IsHit As Boolean

        MyNode = MyTreeView.GetNodeAt(x, y)
        IsHit = MyNode IsNot Nothing

        If Not (IsHit) Then Return Nothing

        'If we reached here, then we have a node hit
        MyPointer = New System.Drawing.Point
        MyPointer.X = x
        MyPointer.Y = y
        ' GetNodeAt can return a node for any point on its row. Bounds covers only the node's
        ' label, so clicks on the check box, the indent or the space right of the text return
        ' Nothing.
        r = MyNode.Bounds
        IsHit = r.Contains(MyPointer)

        If Not (IsHit) Then Return Nothing

        Return MyNode
    End Function

    Private Sub OnTreeViewColMouseDown(ByVal MySender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            ' Clear first, so a click on empty space or on an untagged node leaves nothing
            ' selected.
            Me.tvColumnMembers.SelectedNode = Nothing
            mvarSelectedNode = Nothing
            Dim MyNode As TreeNode = Me.NodeHitTest(e.X, e.Y, Me.tvColumnMembers)

            If MyNode Is Nothing Then Exit Try

            If MyNode.Tag Is Nothing Then Exit Try

            Me.tvColumnMembers.SelectedNode = MyNode 'This will help popup right click
            mvarSelectedNode = MyNode 'Set our internal static variable.
        Catch ex As Exception
        End Try
        Me.Refresh()
    End Sub

    Private Sub OnTreeViewRowMouseDown(ByVal MySender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            Me.tvRowMembers.SelectedNode = Nothing
            mvarSelectedNode = Nothing
            Dim MyNode As TreeNode = Me.NodeHitTest(e.X, e.Y, Me.tvRowMembers)

            If MyNode Is Nothing Then Exit Try

            If MyNode.Tag Is Nothing Then Exit Try

            Me.tvRowMembers.SelectedNode = MyNode  'This will help popup right click
            mvarSelectedNode = MyNode 'Set our internal static variable.
        Catch ex As Exception
        End Try
        Me.Refresh()
    End Sub

    Private Sub OnTreeViewFilterMouseDown(ByVal MySender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            Me.tvFilterMembers.SelectedNode = Nothing
            mvarSelectedNode = Nothing
            Dim MyNode As TreeNode = NodeHitTest(e.X, e.Y, Me.tvFilterMembers)

            If MyNode Is Nothing Then Exit Try

            If MyNode.Tag Is Nothing Then Exit Try

            Me.tvFilterMembers.SelectedNode = MyNode  'This will help popup right click
            mvarSelectedNode = MyNode 'Set our internal static variable.
        Catch ex As Exception
        End Try
        Me.Refresh()
    End Sub

End Class
End Namespace
