' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Solutions
Imports Cydalio.lib
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.14.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

        Protected Overridable Sub OnDimensionSourceBeforeExpand(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
            Dim bFound As Boolean

            bFound = e.Node Is Nothing
            If bFound Then Exit Sub

            bFound = e.Node.Tag Is Nothing
            If bFound Then Exit Sub

            bFound = Not (e.Node.Nodes.Count = 1)
            If bFound Then Exit Sub

            ' A single child named "_node_Dummy_" marks a node whose children are not loaded yet;
            ' any other child layout means it was already filled and is left as is.
            bFound = Not e.Node.Nodes(0).Text.Equals("_node_Dummy_")
            If bFound Then Exit Sub

            ' The tag type must match Level or Member exactly, so an instance of a derived type
            ' loads nothing here.
            Select Case True
                Case e.Node.Tag.GetType() Is GetType(Level)
                    ' The placeholder is removed before loading, so each node loads at most once;
                    ' a second expand finds no dummy and exits above.
                    e.Node.Nodes.Clear()
                    Me.OnAddLevelMembers(e.Node)

                Case e.Node.Tag.GetType() Is GetType(Member)
                    'Add Child Members
                    e.Node.Nodes.Clear()
                    Me.OnAddChildMembers(e.Node)
            End Select

        End Sub

        Protected Overridable Sub OnDimensionSourceMouseDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim MyNode As TreeNode
            Dim bFound As Boolean

            MyNode = CType(Me.GetNodeAt(e.X, e.Y), TreeNode)

            bFound = MyNode Is Nothing
            If bFound Then
                ' Clicking empty space reports Nothing, so listeners can clear their selection.
                Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.MemberSelectItem, Nothing)

                Exit Sub
            End If

            ' This is set before the tag check, so a node without a tag still becomes the last
            ' clicked node.
            Me.LastNodeClicked = MyNode

            bFound = MyNode.Tag Is Nothing
            If bFound Then
                Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.MemberSelectItem, Nothing)

                Exit Sub
            End If

            bFound = Not (MyNode.Tag Is Nothing)
            If bFound = False Then
                Exit Sub
            End If

            Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.MemberSelectItem, MyNode.Tag)
        End Sub

End Class
End Namespace
