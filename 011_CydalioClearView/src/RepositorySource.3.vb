' Manages the context menu and lazy expansion of a tree whose node tags are repository lists,
' repositories, report groups and reports. A right-click selects the node, and PrepareContextMenu
' rebuilds the popup from the tag's type and the repository's Authenticated and IsAdmin flags. The
' popup is shown only when it ends up with items. A node whose single child is the "_node_Dummy_"
' placeholder is filled by AddReportGroupsAndReports just before it expands. A left double-click
' on a report passes it to the hosting form's Execute.
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Lormetro.Client.net2
Imports PowerPanels.Repositories
Imports C1.Win.C1Command

Partial Public Class RepositorySource
    Inherits System.Windows.Forms.TreeView



#Region "Member Variables"
#End Region

#Region "Methods"
    ''' <summary>
    ''' Disables every item and empties the popup first, so each call starts fresh and a Nothing
    ''' argument leaves an empty menu. The argument is only checked for Nothing; the cases read
    ''' Me.SelectedNode.Tag, so the caller must set SelectedNode beforehand.
    ''' </summary>
    Private Sub PrepareContextMenu(ByVal MyDataObject As Object)
        MenuRegister.Enabled = False
        MenuUnregister.Enabled = False
        MenuConnect.Enabled = False
        MenuDisconnect.Enabled = False
        MenuNewReportGroup.Enabled = False
        MenuExecute.Enabled = False
        MenuDelete.Enabled = False
        MenuRepositorySettings.Enabled = False
        MenuRename.Enabled = False
        MenuRefresh.Enabled = False
        MenuShareWith.Enabled = False
        PopupMenu.Items.Clear()

        Dim IsNothingDO As Boolean = (MyDataObject Is Nothing)
        If IsNothingDO Then
            Exit Sub
        End If

        ' The first matching case wins. The Is comparison needs the exact type, so subclasses and
        ' other tags fall through and leave the popup empty.
        Select Case True
            Case (Me.SelectedNode.Tag.GetType() Is GetType(PowerPanelsRepositories))
                MenuRegister.Enabled = True
                PopupMenu.Items.Add(MenuRegister)
            Case (Me.SelectedNode.Tag.GetType() Is GetType(PowerPanelsRepository))
                MenuUnregister.Enabled = True
                ' Connect and Disconnect are opposites of Authenticated. For a connected
                ' repository, Unregister, Disconnect, New Report Group, Refresh and Settings are
                ' enabled and Connect is disabled. All of them are still added, so the disabled
                ' ones show greyed out.
                MenuConnect.Enabled = Not CType(Me.SelectedNode.Tag, PowerPanelsRepository).Authenticated
                MenuDisconnect.Enabled = CType(Me.SelectedNode.Tag, PowerPanelsRepository).Authenticated
                MenuNewReportGroup.Enabled = CType(Me.SelectedNode.Tag, PowerPanelsRepository).Authenticated
                MenuRepositorySettings.Enabled = CType(Me.SelectedNode.Tag, PowerPanelsRepository).Authenticated
                MenuRefresh.Enabled = MenuNewReportGroup.Enabled
                PopupMenu.Items.Add(MenuUnregister)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuConnect)
                PopupMenu.Items.Add(MenuDisconnect)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuNewReportGroup)
                PopupMenu.Items.Add(MenuRefresh)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuRepositorySettings)
            Case (Me.SelectedNode.Tag.GetType() Is GetType(ReportGroup))
                ' A group has no flags of its own and reads them from its owning repository. For a
                ' connected non-admin user, New Report Group and Refresh are enabled, while Rename
                ' and Delete are disabled.
                MenuNewReportGroup.Enabled = CType(Me.SelectedNode.Tag, ReportGroup).Repository.Authenticated
                ' Delete and rename on a group need both a connection and administrator
                ' rights.
                MenuDelete.Enabled = MenuNewReportGroup.Enabled AndAlso CType(Me.SelectedNode.Tag, ReportGroup).Repository.IsAdmin
                MenuRename.Enabled = MenuDelete.Enabled
                MenuRefresh.Enabled = MenuNewReportGroup.Enabled
                PopupMenu.Items.Add(MenuNewReportGroup)
                PopupMenu.Items.Add(MenuRefresh)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuRename)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuDelete)
            Case (Me.SelectedNode.Tag.GetType() Is GetType(Report))
                MenuDelete.Enabled = CType(Me.SelectedNode.Tag, Report).Repository.IsAdmin
                ' Only opening a report depends on the connection; rename and delete
                ' follow the administrator flag.
                MenuExecute.Enabled = CType(Me.SelectedNode.Tag, Report).Repository.Authenticated
                MenuRename.Enabled = MenuDelete.Enabled
                ' Share With follows the same connection flag as Execute.
                MenuShareWith.Enabled = MenuExecute.Enabled
                PopupMenu.Items.Add(MenuExecute)
                PopupMenu.Items.Add(MenuShareWith)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuRename)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuDelete)
        End Select
    End Sub
#End Region


#Region "Events"

    Private Sub Me_AfterExpand(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterExpand
        Dim IsNothingObjectSelected As Boolean = (e.Node Is Nothing)
        If IsNothingObjectSelected Then
            Exit Sub
        End If

        ' The node counts as a placeholder only if it has exactly one direct child and that
        ' child's text is the dummy marker.
        Dim IsDummy As Boolean = (e.Node.GetNodeCount(False) = 1 AndAlso e.Node.Nodes(0).Text.Equals("_node_Dummy_"))
        If Not IsDummy Then
            Exit Sub
        End If

        ' If loading left only the placeholder, the node is collapsed again so it does not appear
        ' expanded with a fake child.
        e.Node.Collapse()
    End Sub

    Private Sub Me_BeforeExpand(ByVal MySender As Object, ByVal e As TreeViewCancelEventArgs) Handles Me.BeforeExpand
        Dim IsNothingObjectSelected As Boolean = (e.Node Is Nothing)
        If IsNothingObjectSelected Then
            Exit Sub
        End If

        ' Any node that already holds real children, or no children at all, is not reloaded.
        Dim IsNotDummy As Boolean = (e.Node.GetNodeCount(False) <> 1 OrElse e.Node.Nodes(0).Text <> "_node_Dummy_")
        If IsNotDummy Then
            Exit Sub
        End If

        ' The placeholder is removed before loading so that it does not remain among the real
        ' children.
        e.Node.Nodes.Clear()
        AddReportGroupsAndReports(e.Node)
    End Sub

    Private Sub Me_NodeMouseClick(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles Me.NodeMouseClick
        Dim location As Point
        Dim IsRightClick As Boolean
        Dim IsNothingObjectSelected As Boolean
        Dim HasEntries As Boolean

        ' Cleared on every click, so left clicks, other buttons and untagged nodes leave no stale
        ' node behind.
        mvarSelectedNode = Nothing

        Dim IsLeftClick As Boolean = (e.Button = MouseButtons.Left)
        If IsLeftClick Then
            Exit Sub
        End If

        IsRightClick = (e.Button = MouseButtons.Right)
        If Not IsRightClick Then
            Exit Sub
        End If

        IsNothingObjectSelected = (e.Node.Tag Is Nothing)
        If IsNothingObjectSelected Then
            Exit Sub
        End If

        ' This must happen before PrepareContextMenu, which reads Me.SelectedNode rather than its
        ' argument.
        Me.SelectedNode = e.Node
        mvarSelectedNode = e.Node
        PrepareContextMenu(DirectCast(e.Node, TreeNode).Tag)

        HasEntries = (PopupMenu.Items.Count > 0)
        If HasEntries Then
            ' e.X and e.Y are relative to the tree, so they are converted to screen coordinates
            ' for Show.
            location = New Point(e.X, e.Y)
            PopupMenu.Show(Me.PointToScreen(location))
        End If
    End Sub

    Private Sub Me_NodeMouseDoubleClick(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles Me.NodeMouseDoubleClick
        Dim IsLeftClick As Boolean
        Dim IsNothingObjectSelected As Boolean

        ' The timer is stopped on every double-click, before the button and node checks.
        SolutionSource.mvarLabelEditTimer.Stop()
        IsLeftClick = (e.Button = MouseButtons.Left)
        If Not IsLeftClick Then
            Exit Sub
        End If

        IsNothingObjectSelected = DirectCast(e.Node, TreeNode).Tag Is Nothing
        If IsNothingObjectSelected Then
            Exit Sub
        End If

        Dim IsReport As Boolean = (DirectCast(e.Node, TreeNode).Tag.GetType Is GetType(Report))
        If Not IsReport Then
            Exit Sub
        End If

        ' The top-level form must implement IExecuteDocuments; otherwise DirectCast throws
        ' InvalidCastException.
        DirectCast(Me.TopLevelControl.FindForm, IExecuteDocuments).Execute(DirectCast(e.Node.Tag, Report))
    End Sub
#End Region

End Class
