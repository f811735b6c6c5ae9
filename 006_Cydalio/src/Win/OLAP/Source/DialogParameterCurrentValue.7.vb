#Region " Imports "

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

#End Region

Namespace Win.OLAP.Source
Partial Public Class DialogParameterCurrentValue
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Variables "

    'Standard variables

    'Specific form

#End Region

#Region " Protected - Procedures "

#End Region

#Region " Private - Procedures "

    Private Sub CheckNodeSelected(ByVal MyNodes As TreeNodeCollection)

        ' This early exit also ends outer recursion levels, so the search stops at the first valid
        ' hit anywhere in the tree.
        If mvarIsNodeChecked = True Then : Return : End If

        'Browse the nodes
        For Each dummyNode As TreeNode In MyNodes
            If (dummyNode.Checked AndAlso Not dummyNode.Tag Is Nothing) Then
                ' Here only Member or Measure tags count as a valid check. Checked dimensions,
                ' hierarchies and levels do not enable OK.
                If (dummyNode.Tag.GetType Is GetType(Member)) Then
                    'We found a checked node
                    mvarIsNodeChecked = True
                ElseIf (dummyNode.Tag.GetType Is GetType(Measure)) Then
                    'We found a checked node
                    mvarIsNodeChecked = True
                End If
            End If
            'Quit allready the node tested is valid (coming from checkedNode)
            If (mvarIsNodeChecked = True) Then : Return : End If
            'Sub check
            If (dummyNode.GetNodeCount(False) > 0) Then
                ' A node whose only child is named "_node_Dummy_" is not descended into.
                If Not (dummyNode.GetNodeCount(False) = 1 AndAlso dummyNode.Nodes(0).Name = "_node_Dummy_") Then
                    CheckNodeSelected(dummyNode.Nodes)
                End If
            End If
        Next

    End Sub

#End Region

End Class
End Namespace
