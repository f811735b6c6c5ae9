' Fills the OLAP trees lazily and is compiled only when the Trace constant is defined. A node
' whose only child is the "_node_Dummy_" placeholder is filled on first expand. Its Tag picks the
' filler: AddLevelMembers for a Level, AddMemberMembers for a Member. The levels tree also
' collapses any node still holding just the placeholder after expanding.
#If Trace Then
#Region "Imports"
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.ControlManager
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart3D
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls
Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports System.Drawing
#End Region
Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip
#Region " Events "

    Private Sub tvAvailableMembers_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvAvailableMembers.BeforeExpand
        Dim node As TreeNode
        Dim bSet As Boolean
        node = e.Node

        bSet = (node Is Nothing)
        If (bSet) Then Exit Sub

        bSet = (node.Tag Is Nothing)
        If (bSet) Then Exit Sub

        ' A node is loaded only while its sole child is the placeholder, so later expands find
        ' real children and skip loading.
        bSet = (node.Nodes.Count <> 1)
        If (bSet) Then Exit Sub

        bSet = (node.Nodes(0).Text <> "_node_Dummy_")
        If (bSet) Then Exit Sub

        ' GetType Is compares exact types, so a Tag of any other type, a derived one included,
        ' keeps the placeholder.
        Select Case True
            Case node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                ' Clearing first drops the placeholder so it never shows beside the loaded
                ' children.
                node.Nodes.Clear()
                AddLevelMembers(tvAvailableMembers, node)
            Case node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                node.Nodes.Clear()
                AddMemberMembers(tvAvailableMembers, node)
        End Select
    End Sub




    Private Sub tvAvailableLevels_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvAvailableLevels.AfterExpand
        Dim node As TreeNode
        Dim bState As Boolean

        node = e.Node
        bState = (node Is Nothing)
        If bState Then Exit Sub

        ' Still holding only the placeholder means nothing was loaded, as when Tag was Nothing or
        ' of another type, so the node is closed again.
        bState = ((node.GetNodeCount(False) = 1) AndAlso (node.Nodes(0).Text = "_node_Dummy_"))
        If Not bState Then Exit Sub

        node.Collapse()
    End Sub

    Private Sub tvAvailableLevels_BeforeExpand(ByVal sender As Object, _
                                               ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvAvailableLevels.BeforeExpand
        Dim node As TreeNode
        Dim bSet As Boolean
        node = e.Node

        bSet = (node Is Nothing)
        If bSet Then Exit Sub

        bSet = (node.Tag Is Nothing)
        If bSet Then Exit Sub

        bSet = (node.Nodes.Count <> 1)
        If bSet Then Exit Sub

        bSet = (node.Nodes(0).Text <> "_node_Dummy_")
        If bSet Then Exit Sub

        ' Same dispatch as the members tree, but children are added to tvAvailableLevels.
        Select Case True
            Case node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                node.Nodes.Clear()
                AddLevelMembers(tvAvailableLevels, node)
            Case node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                node.Nodes.Clear()
                AddMemberMembers(tvAvailableLevels, node)
        End Select
    End Sub

#End Region
End Class
End Namespace
#End If
