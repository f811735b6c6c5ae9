' Keeps the dialog's OK button in step with the member tree. Checking a node enables OK only when
' CheckNodeSelected produces non-empty mvarMdx. Outside multi-selection, clicking a node enables
' OK only when that node has a Tag. Expanding a node whose only child is the "_node_Dummy_"
' placeholder collapses it again.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source

Partial Public Class DialogSelectFilterMembers
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema


    Private Sub UpdateButtonStatus()
        ' While mvarFirstPass is set, the button keeps whatever state it already has.
        Dim Mval As Boolean = mvarFirstPass
        If Mval Then
            Exit Sub
        End If
        ' Start disabled so an empty tree or empty MDX leaves Accept off.
        mvarIsNodeChecked = False
        Me.ButtonOK.Enabled = mvarIsNodeChecked
        Mval = Me.tvAvailableMembers.GetNodeCount(False) > 0
        If Mval Then
            ' Cleared first so the emptiness test below reflects only what CheckNodeSelected
            ' writes on this pass.
            mvarMdx = String.Empty
            CheckNodeSelected(Me.tvAvailableMembers.Nodes)
            mvarIsNodeChecked = Not String.IsNullOrEmpty(mvarMdx)
        End If
        Me.ButtonOK.Enabled = mvarIsNodeChecked
    End Sub

    Private Sub tvAvailableMembers_AfterCheck(MySender As Object, e As TreeViewEventArgs) Handles tvAvailableMembers.AfterCheck
        UpdateButtonStatus()
    End Sub

    Private Sub tvAvailableMembers_AfterExpand(MySender As Object, e As System.Windows.Forms.TreeViewEventArgs)
        Dim myTn As TreeNode = e.Node
        Dim FDummy As Boolean = myTn Is Nothing
        If FDummy Then
            Exit Sub
        End If
        ' A single child with the placeholder text means there are no real members to show.
        FDummy = (myTn.GetNodeCount(False) = 1) AndAlso (myTn.Nodes(0).Text = "_node_Dummy_")
        If FDummy Then
            myTn.Collapse()
        End If
    End Sub

    Private Sub tvAvailableMembers_NodeMouseClick(MySender As Object, e As TreeNodeMouseClickEventArgs) Handles tvAvailableMembers.NodeMouseClick
        ' In multi-selection, OK is driven by the check handler instead.
        Dim Mval As Boolean = mvarIsMultiSelection
        If Mval Then
            Exit Sub
        End If
        Me.ButtonOK.Enabled = False
        mvarSelectedNode = Nothing
        Me.tvAvailableMembers.SelectedNode = e.Node
        mvarSelectedNode = e.Node
        ' A clicked node without a Tag, such as a placeholder, leaves OK disabled.
        Me.ButtonOK.Enabled = (Not (mvarSelectedNode Is Nothing)) AndAlso (Not (mvarSelectedNode.Tag Is Nothing))
    End Sub

End Class

End Namespace
