' Loads the children of a cube-object tree on demand and shows a context menu on right click. A
' node whose Tag is a Level or Member and whose only child is the "_node_Dummy_" placeholder is
' emptied and refilled through OnAddLevelMembers or OnAddChildMembers just before it expands.
' After the expansion, a node that still holds only that placeholder is collapsed again. A right
' click on a tagged node opens PopupMenu at the cursor when the menu has items.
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
        Inherits TreeView
        Implements IColorSchema
        Implements ISuperToolTip
        Implements ILicense



        'Cube Functions
        Protected Overridable Sub FindKPI(ByRef MyItem As KPI, Optional ByVal MyNodes As TreeNodeCollection = Nothing)

        End Sub

        Protected Overridable Sub FindParentKPI(ByRef MyItem As KPI, Optional ByVal MyNodes As TreeNodeCollection = Nothing)

        End Sub

        'Events

        Protected Overridable Sub OnDimensionSourceBeforeExpand(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
            Dim bFound As Boolean

            bFound = e.Node Is Nothing
            If bFound Then Exit Sub

            bFound = e.Node.Tag Is Nothing
            If bFound Then Exit Sub

            ' Loading needs exactly one child. A node with no children, or with children already
            ' loaded, is left as it is, so it is not refilled.
            bFound = Not (e.Node.Nodes.Count = 1)
            If bFound Then Exit Sub

            bFound = Not e.Node.Nodes(0).Text.Equals("_node_Dummy_")
            If bFound Then Exit Sub

            ' Select Case True runs the first case that holds. The tests compare exact types, so a
            ' node tagged with a subclass of Level or Member matches neither case and keeps its
            ' placeholder.
            Select Case True
                Case e.Node.Tag.GetType() Is GetType(Level)
                    ' The placeholder is cleared before loading so it never sits beside the real
                    ' children.
                    e.Node.Nodes.Clear()
                    Me.OnAddLevelMembers(e.Node)

                Case e.Node.Tag.GetType() Is GetType(Member)
                    'Add Child Members
                    e.Node.Nodes.Clear()
                    Me.OnAddChildMembers(e.Node)
            End Select

        End Sub

        Protected Overridable Sub OnDimensionSourceAfterExpand(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
            Dim bFound As Boolean = (e.Node Is Nothing)
            If bFound Then
                Exit Sub
            End If

            ' GetNodeCount(False) counts direct children only.
            bFound = e.Node.GetNodeCount(False) = 1 AndAlso e.Node.Nodes(0).Text.Equals("_node_Dummy_")
            If bFound = False Then
                Exit Sub
            End If

            ' The node is still holding only its placeholder, which means nothing was loaded, so
            ' it is collapsed rather than left open showing the dummy entry.
            e.Node.Collapse()
        End Sub

        Protected Overridable Sub OnDimensionSourceLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        End Sub

        Protected Overridable Sub OnDimensionSourceMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        End Sub

        Protected Overridable Sub OnDimensionSourceMouseUp(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim MyNode As TreeNode
            Dim bFound As Boolean

            ' GetNodeAt takes client coordinates, which is what the mouse event supplies.
            MyNode = CType(Me.GetNodeAt(e.X, e.Y), TreeNode)

            bFound = MyNode Is Nothing
            If bFound Then
                Exit Sub
            End If

            bFound = MyNode.Tag Is Nothing
            If bFound Then
                Exit Sub
            End If

            bFound = PopupMenu Is Nothing
            If bFound Then
                Exit Sub
            End If

            bFound = Me.PopupMenu.Items.Count <= 0
            If bFound Then
                Exit Sub
            End If

            bFound = e.Button = System.Windows.Forms.MouseButtons.Right
            If bFound = False Then
                Exit Sub
            End If

            ' Show expects screen coordinates, so the client point of the click is converted with
            ' PointToScreen.
            PopupMenu.Show(Me.PointToScreen(New System.Drawing.Point(e.X, e.Y)))
        End Sub

        Protected Overridable Sub OnRaisePropertyChangedEvent(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)
            RaiseEvent PropertyChanged(MySender, MyProperty, MyData)
        End Sub

        'Properties

        Public WithEvents MenuBrowseKPIs As ToolStripMenuItem

        'Methods
        Public Sub ResetPopupMenu()

        End Sub

    End Class
End Namespace
