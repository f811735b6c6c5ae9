Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source

Partial Public Class DialogSelectFilterMembers
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema


    Private Sub tvAvailableMembers_AfterExpand(MySender As Object, e As System.Windows.Forms.TreeViewEventArgs)
        Dim myTn As TreeNode = e.Node
        Dim FDummy As Boolean = myTn Is Nothing
        If FDummy Then
            Exit Sub
        End If
        ' If the placeholder is still there, the tag was neither Level nor Member and nothing was
        ' loaded, so the node closes again.
        FDummy = (myTn.GetNodeCount(False) = 1) AndAlso (myTn.Nodes(0).Text = "_node_Dummy_")
        If FDummy Then
            myTn.Collapse()
        End If
    End Sub

End Class

End Namespace
