' Fills a named-set group's tree node with one child node per named set, and maps mouse
' coordinates back to tree nodes.
Imports Cydalio.Connectors.Olap

Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits System.Windows.Forms.TreeView
    Implements IColorSchema
    Implements Common.ISuperToolTip
    Implements Common.ILicense

    Protected Overridable Sub AddNamedSets(ByVal ParentNode As TreeNode)
        Dim isRoot As Boolean
        Dim NamedSets As Cydalio.Connectors.Olap.NamedSets
        Dim NamedSet As Cydalio.Connectors.Olap.NamedSet
        Dim iNode As TreeNode

        ' Root nodes carry no Tag, so they never get named-set children.
        isRoot = (ParentNode.Tag Is Nothing)
        If isRoot Then Exit Sub

        ' The check is an exact type match, so a Tag whose class derives from NamedSetGroup is
        ' skipped too.
        If Not (ParentNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.NamedSetGroup)) Then
            'Do nothing
            Exit Sub
        End If

        NamedSets = CType(ParentNode.Tag, NamedSetGroup).NamedSets(False)
        If NamedSets Is Nothing Then Exit Sub
        If NamedSets.Count <= 0 Then Exit Sub

        For Each NamedSet In NamedSets
            ' The same image index, 90, is used for both the normal and the selected image.
            iNode = New TreeNode(NamedSet.Name, 90, 90)
            iNode.Tag = NamedSet
            ParentNode.Nodes.Add(iNode)
        Next
    End Sub
    Protected Overridable Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As TreeNode
        ' Returns Nothing when the point lies on no node.
        Return MyBase.HitTest(x, y).Node
    End Function


End Class
End Namespace
