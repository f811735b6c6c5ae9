' Handles the mouse, drag and button events of a hierarchy design dialog that has a tree of
' available OLAP objects and a list of chosen levels. Each tree node carries its Hierarchy, Level,
' Member or Measure object in its Tag. A left-button drag hands that object to a drop target. A
' click rebuilds the shared PopupMenu for the clicked node, and a right-button mouse-up shows that
' menu only if the click left items in it. UpdateButtonStatus derives every list button's state
' from the ChosenLevels selection and reloads the preview and level lists while mvarFirstPass is
' held True.
#Region "Imports directives"
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.DBServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Input
#End Region

Namespace Win.OLAP.Source

    Partial Public Class DialogDesignHierarchy
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements IColorSchema
        Implements ISuperToolTip

        Private Sub tvAvailableLevels_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs)
            Dim selNode As System.Windows.Forms.TreeNode
            Dim dta As System.Windows.Forms.DataObject
            Dim dte As System.Windows.Forms.DragDropEffects
            Dim cDimension As Cydalio.Connectors.Olap.Hierarchy
            Dim dtm As System.Windows.Forms.DataObject
            Dim dtem As System.Windows.Forms.DragDropEffects
            Dim cLevel As Cydalio.Connectors.Olap.Level
            Dim dtml As System.Windows.Forms.DataObject
            Dim dtel As System.Windows.Forms.DragDropEffects
            Dim cMember As Cydalio.Connectors.Olap.Member
            Dim dtmb As System.Windows.Forms.DataObject
            Dim dtemb As System.Windows.Forms.DragDropEffects
            Dim cMeasure As Cydalio.Connectors.Olap.Measure

            ' Drags started with any other mouse button are ignored, so right-button drags never
            ' start a drag-and-drop.
            If Not (e.Button = System.Windows.Forms.MouseButtons.Left) Then
                Exit Sub
            End If

            ' The check compares exact runtime types, so an item whose class derives from TreeNode
            ' is rejected here too.
            If Not (e.Item.GetType Is GetType(System.Windows.Forms.TreeNode)) Then
                Exit Sub
            End If

            selNode = CType(e.Item, System.Windows.Forms.TreeNode)
            If selNode Is Nothing Then
                Exit Sub
            End If

            If selNode.Tag Is Nothing Then
                Exit Sub
            End If

            ' Select Case True runs the first Case whose test is True. Because each test compares
            ' exact types, a Tag of any other type, including a subclass of these four, starts no
            ' drag.
            Select Case True
                Case selNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                    'Dimension object is captured, process drag data structure
                    cDimension = CType(selNode.Tag, Cydalio.Connectors.Olap.Hierarchy)
                    dta = New DataObject
                    dte = System.Windows.Forms.DragDropEffects.Copy
                    ' The object is stored under its own runtime type as the format key, so a drop
                    ' target must ask GetData for that same type to get it back.
                    dta.SetData(cDimension.GetType, cDimension)
                    ' DoDragDrop offers only Copy and its returned effect is discarded, so the
                    ' tree is left unchanged whatever the target does.
                    DoDragDrop(dta, dte)

                Case selNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                    'Level object is captured, process drag data structure
                    cLevel = CType(selNode.Tag, Cydalio.Connectors.Olap.Level)
                    dtm = New DataObject
                    dtem = System.Windows.Forms.DragDropEffects.Copy
                    dtm.SetData(cLevel.GetType, cLevel)
                    DoDragDrop(dtm, dtem)

                Case selNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                    'Member object is captured, process drag data structure
                    cMember = CType(selNode.Tag, Cydalio.Connectors.Olap.Member)
                    dtml = New DataObject
                    dtel = System.Windows.Forms.DragDropEffects.Copy
                    dtml.SetData(cMember.GetType, cMember)
                    DoDragDrop(dtml, dtel)

                Case selNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                    'Measure object is captured, process drag data structure
                    cMeasure = CType(selNode.Tag, Cydalio.Connectors.Olap.Measure)
                    dtmb = New DataObject
                    dtemb = System.Windows.Forms.DragDropEffects.Copy
                    dtmb.SetData(cMeasure.GetType, cMeasure)
                    DoDragDrop(dtmb, dtemb)
            End Select
        End Sub

        Private Sub tvAvailableLevels_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim selNode As System.Windows.Forms.TreeNode
            Dim clickPoint As Point
            Dim BadLevel As Boolean

            ' GetNodeAt takes client coordinates, which are the same coordinates the mouse event
            ' supplies, so no conversion is needed here.
            selNode = tvAvailableLevels.GetNodeAt(e.X, e.Y)
            BadLevel = selNode Is Nothing
            If BadLevel = True Then
                Exit Sub
            End If

            BadLevel = selNode.Tag Is Nothing
            If BadLevel = True Then
                Exit Sub
            End If

            ' An empty menu means the click handler found nothing to offer for this node, so no
            ' empty popup is shown.
            BadLevel = PopupMenu.Items.Count <= 0
            If BadLevel = True Then
                Exit Sub
            End If

            If e.Button = MouseButtons.Right Then
                clickPoint = New Point(e.X, e.Y)
                ' Show needs screen coordinates, so the client-space click point is converted
                ' first.
                PopupMenu.Show(tvAvailableLevels.PointToScreen(clickPoint))
            End If
        End Sub

        Private Sub tvAvailableLevels_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
            Dim cLevel As Cydalio.Connectors.Olap.Level

            ' Clearing both menus and the selection first stops entries built for a previously
            ' clicked node from lingering. It also leaves nothing selected when the click lands on
            ' no node or on a node without a Tag.
            PopupMenu.Items.Clear()
            MenuAdd.DropDownItems.Clear()
            Me.tvAvailableLevels.SelectedNode = Nothing

            'Capture the node clicked
            If e.Node Is Nothing Then
                Exit Sub
            End If

            If e.Node.Tag Is Nothing Then
                Exit Sub
            End If

            Me.tvAvailableLevels.SelectedNode = e.Node

            Select Case True
                Case e.Node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                    Me.PrepareSelectedHierarchyMenus(CType(e.Node.Tag, Cydalio.Connectors.Olap.Hierarchy))
                    ' MenuAdd is attached only when the prepare call put entries in it. Otherwise
                    ' the popup stays empty and the mouse-up handler will not show it.
                    If MenuAdd.DropDownItems.Count > 0 Then
                        PopupMenu.Items.Add(MenuAdd)
                    End If

                ' Member and Measure nodes match no Case, so their popup menu stays empty.
                Case e.Node.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                    cLevel = CType(e.Node.Tag, Cydalio.Connectors.Olap.Level)
                    Me.PrepareSelectedMemberMenus(cLevel, MenuAdd)
                    If MenuAdd.DropDownItems.Count > 0 Then
                        PopupMenu.Items.Add(MenuAdd)
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' The flag is set after Close, so any FormClosing handler still sees its earlier value.
        ''' </summary>
        Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)
            Me.HierarchyPreview.Refresh()
            FillHierarchy(Me)
            Close()
            mvarDialogOk = True
        End Sub

        Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs)
            Close()
            Me.mvarDialogOk = False
        End Sub

        Private Sub OnButtonHelpClick(ByVal sender As Object, ByVal e As System.EventArgs)
        End Sub

        Private Sub UpdateButtonStatus()
            ' Both menu items copy the Remove state, so all three need at least one selected
            ' chosen level.
            Me.ButtonRemove.Enabled = Me.ChosenLevels.SelectedItems.Count > 0
            Me.AddToFactManager.Enabled = Me.ButtonRemove.Enabled
            Me.AddToRegionManager.Enabled = Me.ButtonRemove.Enabled

            ' Every button is reset and then recomputed. For example, with 3 chosen items and 1
            ' selected: SelectAll is on (1 < 3), Sort is on (3 > 1), Up, Down and Clear are on.
            ' With no items, only Add can be on, and only while mvarSelectedListMember is set.
            Me.ButtonSort.Enabled = False
            Me.ButtonSelectAll.Enabled = False
            Me.ButtonUp.Enabled = False
            Me.ButtonClear.Enabled = False
            Me.ButtonAdd.Enabled = False
            Me.ButtonDown.Enabled = False
            Me.MenuSelectAll.Enabled = False

            If Me.ChosenLevels.Items.Count > 0 Then
                Me.ButtonSelectAll.Enabled = Me.ChosenLevels.SelectedItems.Count < Me.ChosenLevels.Items.Count
            End If

            Me.ButtonSort.Enabled = Me.ChosenLevels.Items.Count > 1
            Me.ButtonUp.Enabled = Me.ChosenLevels.SelectedItems.Count > 0
            Me.ButtonClear.Enabled = Me.ChosenLevels.Items.Count > 0

            'Enable Button add when a list member is selected
            Me.ButtonAdd.Enabled = mvarSelectedListMember IsNot Nothing
            Me.ButtonDown.Enabled = Me.ChosenLevels.SelectedItems.Count > 0
            Me.MenuSelectAll.Enabled = Me.ButtonSelectAll.Enabled

            ' On every status update with a levelled hierarchy, the preview is refilled and both
            ' level lists are reloaded from Me.Dimension.Levels. mvarFirstPass is True only for
            ' the span of this reload.
            If Me.Hierarchy IsNot Nothing AndAlso Me.Hierarchy.HasLevels Then
                mvarFirstPass = True
                Me.HierarchyPreview.Refresh()
                FillHierarchy(Me)
                Me.LoadAvailableLevels(Me.Dimension.Levels)
                Me.LoadChosenLevels(Me.Dimension.Levels)
                mvarFirstPass = False
            End If
        End Sub

    End Class
End Namespace
