' Scrolls the filter member tree so that the first checked member node, found depth-first, becomes
' visible.
#Region "Imports statments"

Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data

#End Region

Namespace Win.OLAP.Source


	''' <summary>
	''' Dialog used to select the members of a filter
	''' </summary>
	Partial Public Class DialogSelectFilterMembers
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema

#Region " Private Vars "
#End Region

#Region " Private Routines "

        Private Sub ShowCheckedNode(ByVal MyNodes As TreeNodeCollection)

            ' Once the flag is true, every later call returns at once, so only one node is
            ' revealed.
            If mvarShowCheckedNode Then Exit Sub

            For Each myNode As TreeNode In MyNodes
                ' Only nodes with a Tag count as members; untagged checked nodes are passed over.
                If Not myNode.Tag Is Nothing AndAlso myNode.Checked Then
                    mvarShowCheckedNode = True
                    myNode.EnsureVisible()
                    Exit Sub
                ElseIf myNode.GetNodeCount(False) > 0 Then
                    ' Skips recursing when the only child is the "_node_Dummy_" placeholder.
                    If Not (myNode.GetNodeCount(False) = 1 AndAlso myNode.Nodes(0).Text = "_node_Dummy_") Then
                        ShowCheckedNode(myNode.Nodes)
                        ' Stops scanning siblings once a deeper call has found a node.
                        If mvarShowCheckedNode Then Exit Sub
                    End If
                End If
            Next

        End Sub

#End Region

	End Class

End Namespace
