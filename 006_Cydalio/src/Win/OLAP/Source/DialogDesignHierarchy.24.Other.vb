' Moved line for line out of DialogDesignHierarchy.24.vb (Left out): written for another designer of the dialog (controls and helpers its InitializeComponent does not create) and reached by nothing in the build. The drag and the context menu of the member tree (drop target and menu builders in the left-out .15/.16/.26/.29).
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
Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy

    ''' <summary>
    ''' Starts a copy drag from the member tree with the node's Tag as payload, stored under the
    ''' Tag's own runtime Type, so a drop target reads it with GetData of Level, Member or Measure.
    ''' </summary>
    Private Sub tvAvailableMembers_ItemDrag(ByVal sender As Object, _
                                            ByVal e As System.Windows.Forms.ItemDragEventArgs)

        Dim node As TreeNode
        Dim bSet As Boolean

        ' Only a left-button drag of a TreeNode whose Tag is set goes further; anything else ends
        ' silently.
        bSet = (e.Button <> MouseButtons.Left)
        If (bSet) Then Exit Sub

        bSet = Not (e.Item.GetType Is GetType(TreeNode))
        If (bSet) Then Exit Sub

        node = CType(e.Item, TreeNode)

        bSet = (node Is Nothing)
        If (bSet) Then Exit Sub

        bSet = (node.Tag Is Nothing)
        If (bSet) Then Exit Sub

        ' The checks compare exact types with GetType Is, so a subclass of Level, Member or
        ' Measure, or any other kind of Tag, starts no drag.
        Select Case True
            Case node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                Dim oLevel As Cydalio.Connectors.Olap.Level
                Dim oData As DataObject
                Dim oEffects As DragDropEffects
                oLevel = CType(node.Tag, Cydalio.Connectors.Olap.Level)
                oData = New DataObject
                oEffects = DragDropEffects.Copy
                oData.SetData(oLevel.GetType, oLevel)
                DoDragDrop(oData, oEffects)

            Case node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                Dim oMember As Cydalio.Connectors.Olap.Member
                Dim oData As DataObject
                Dim oEffects As DragDropEffects
                oMember = CType(node.Tag, Cydalio.Connectors.Olap.Member)
                oData = New DataObject
                oEffects = DragDropEffects.Copy
                oData.SetData(oMember.GetType, oMember)
                DoDragDrop(oData, oEffects)

            Case node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                Dim oMeasure As Cydalio.Connectors.Olap.Measure
                Dim oData As DataObject
                Dim oEffects As DragDropEffects
                oMeasure = CType(node.Tag, Cydalio.Connectors.Olap.Measure)
                oData = New DataObject
                oEffects = DragDropEffects.Copy
                oData.SetData(oMeasure.GetType, oMeasure)
                DoDragDrop(oData, oEffects)
        End Select
    End Sub

    ''' <summary>
    ''' Shows the popup menu on a right-button release over a tagged node, found by GetNode at the
    ''' mouse point, and only if the menu already holds items, which NodeMouseClick adds.
    ''' </summary>
    Private Sub tvAvailableMembers_MouseUp(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim node As TreeNode
        Dim oPoint As Point
        Dim bSet As Boolean

        node = GetNode(Me, tvAvailableMembers, e.X, e.Y)

        bSet = (node Is Nothing)
        If (bSet = True) Then Exit Sub

        bSet = (node.Tag Is Nothing)
        If (bSet = True) Then Exit Sub

        ' An empty menu leaves nothing to offer, so no popup opens even on a right click.
        bSet = (Me.PopupMenu.Items.Count <= 0)
        If (bSet = True) Then Exit Sub

        bSet = (e.Button = MouseButtons.Right)
        If Not (bSet) Then Exit Sub

        ' The mouse point is in the tree's client coordinates, so it is converted to screen
        ' coordinates for Show.
        oPoint = New Point(e.X, e.Y)
        PopupMenu.Show(tvAvailableMembers.PointToScreen(oPoint))
    End Sub

    ''' <summary>
    ''' Rebuilds the menu on each click. It empties the menu and clears the selection first, so a
    ''' click on an untagged node leaves no selection and an empty menu, which MouseUp will not
    ''' show.
    ''' </summary>
    Private Sub tvAvailableMembers_NodeMouseClick(ByVal sender As Object, _
                                                  ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        Dim bSet As Boolean

        PopupMenu.Items.Clear()
        tvAvailableMembers.SelectedNode = Nothing

        bSet = (e.Node Is Nothing)
        If (bSet = True) Then Exit Sub

        bSet = (e.Node.Tag Is Nothing)
        If (bSet = True) Then Exit Sub

        tvAvailableMembers.SelectedNode = e.Node

        ' Level and Member nodes get MenuAdd filled by PrepareSelectedMemberMenus, and it is added
        ' only if that leaves at least one entry; Measure and other tags get no menu.
        Select Case True
            Case e.Node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                PrepareSelectedMemberMenus(CType(e.Node.Tag, Cydalio.Connectors.Olap.Level), Me.MenuAdd)
                If (MenuAdd.DropDownItems.Count > 0) Then
                    PopupMenu.Items.Add(Me.MenuAdd)
                End If
            Case e.Node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                PrepareSelectedMemberMenus(CType(e.Node.Tag, Cydalio.Connectors.Olap.Member), Me.MenuAdd)
                If (MenuAdd.DropDownItems.Count > 0) Then
                    PopupMenu.Items.Add(Me.MenuAdd)
                End If
        End Select
    End Sub

End Class
End Namespace
