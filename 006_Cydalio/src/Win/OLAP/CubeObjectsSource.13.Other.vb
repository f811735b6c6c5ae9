' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.13.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

    Protected Overridable Sub AddNamedSetGroups(ByVal MyParentNode As TreeNode)
        Dim iNode As TreeNode
        Dim NSGs As NamedSetGroups
        Dim NSG As NamedSetGroup
        Dim MyNSG As NamedSetGroup
        Dim isRoot As Boolean

        ' A root node has no Tag and is left without group children.
        isRoot = (MyParentNode.Tag Is Nothing)
        If isRoot Then Exit Sub

        ' The exact type is compared, so a subclass of NamedSetGroups in Tag gets no children.
        If Not (MyParentNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.NamedSetGroups)) Then
            'Do nothing
            Exit Sub
        End If
        NSGs = MyParentNode.Tag
        If NSGs.Count > 0 Then
            For Each NSG In NSGs
                iNode = New TreeNode(NSG.Name, 91, 91)
                iNode.Tag = NSG
                SetNodeStyle(iNode)
                MyParentNode.Nodes.Add(iNode)
            Next
        End If

        'Add the named set groups of the cube.
        Try
            ' A Nothing or empty group list stops here without error. Any exception is swallowed,
            ' so nodes added before the failure stay in the tree.
            If mvarCube.NamedSetGroups(True) Is Nothing Then Exit Sub
            If mvarCube.NamedSetGroups(False).Count <= 0 Then Exit Sub

            For Each MyNSG In mvarCube.NamedSetGroups(False)
                iNode = New TreeNode(MyNSG.Name, 91, 91)
                iNode.Tag = MyNSG
                SetNodeStyle(iNode)
                MyParentNode.Nodes.Add(iNode)
            Next

        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
