' Shows the repository's user groups as top-level tree nodes and loads each group's users only
' when its node is first expanded. The constructor applies the owning window's colour schema,
' fills in the groups and creates the context-menu items. A right-click selects the node, and
' PrepareContextMenu fills the menu according to the type of the node's Tag. The menu handlers
' rename through label editing, which AfterLabelEdit completes, delete after a confirmation,
' refresh a group, or open a dialog that creates a user. Every node's Tag holds its UserGroup or
' User, and a lone "_node_Dummy_" child marks a group whose users are not loaded yet.
Option Strict On
Option Explicit On

Imports Cydalio.ClearView
Imports Cydalio.Common.Constants
Imports PowerPanels
Imports PowerPanels.Repositories

Namespace Global.Cydalio.Win.Repository
    ''' <summary>
    ''' Node behaviour is chosen by comparing the exact runtime type of each node's Tag with
    ''' UserGroup or User, so a Tag of a derived type matches neither branch.
    ''' </summary>
    Public Class RepositoryUsersSource
        Inherits TreeView

        ''' <summary>
        ''' Supplies the colour schema, image list and repository; every property read goes through
        ''' this field, so it must be set before anything reads those values.
        ''' </summary>
        Private mvarRepositoryAdminWindow As RepositoryAdminWindow
        ''' <summary>
        ''' A single menu instance reused on every right-click; its items are cleared and added
        ''' again each time it is opened.
        ''' </summary>
        Private PopupMenu As ContextMenuStrip
        ''' <summary>
        ''' Declared WithEvents so the Handles clauses below wire each item's Click without explicit
        ''' AddHandler calls.
        ''' </summary>
        Private WithEvents MenuNewUser As ToolStripMenuItem
        Private WithEvents MenuRename As ToolStripMenuItem
        Private WithEvents MenuDelete As ToolStripMenuItem
        Private WithEvents MenuRefresh As ToolStripMenuItem

#Region " Constructor & Destructor "
        Public Sub New(ByVal MyRepositoryAdminWindow As RepositoryAdminWindow)
            MyBase.New()
            Me.BorderStyle = BorderStyle.None
            Me.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
            Me.ItemHeight = 18
            Me.ShowLines = False
            Me.ShowNodeToolTips = False
            ' Must be assigned before InitialiseControlState, because that method reads
            ' ColorSchema, ImageListRepository and the repository through this field.
            mvarRepositoryAdminWindow = MyRepositoryAdminWindow
            InitialiseControlState()
        End Sub
        Public ReadOnly Property RepositoryAdminWindow() As RepositoryAdminWindow
            Get
                Return mvarRepositoryAdminWindow
            End Get
        End Property
#End Region

#Region " Properties "
        ''' <summary>
        ''' Forwarded from the owning window on each read rather than cached, so it always reflects
        ''' the window's current repository.
        ''' </summary>
        Public ReadOnly Property PowerPanelsRepository() As PowerPanelsRepository
            Get
                Return Me.RepositoryAdminWindow.PowerPanelsRepository
            End Get
        End Property
#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Applies the skin colours, rebuilds the root group nodes and creates the menu items; the
        ''' items are not added to the menu here, because PrepareContextMenu adds them for each
        ''' right-click.
        ''' </summary>
        Private Sub InitialiseControlState()
            Dim MyColorSchema As Cydalio.Common.Constants.ColorSchemaEnum
            MyColorSchema = Me.RepositoryAdminWindow.ColorSchema
            ' A schema matching none of these branches leaves the TreeView's default colours.
            If MyColorSchema = ColorSchemaEnum.Blue2007 Then
                Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2007
                Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Blue_Control_ForeColor
            ElseIf MyColorSchema = ColorSchemaEnum.Silver2007 Then
                Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Silver_Control_ForeColor
                Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2007
            ElseIf MyColorSchema = ColorSchemaEnum.Black2007 Then
                ' Both Black schemas use a fixed mid-grey background instead of a skin constant.
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Black_Control_ForeColor
            ElseIf MyColorSchema = ColorSchemaEnum.Blue2010 Then
                Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Blue_Control_ForeColor
                Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2010
            ElseIf MyColorSchema = ColorSchemaEnum.Silver2010 Then
                Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Silver_Control_ForeColor
                Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2010
            ElseIf MyColorSchema = ColorSchemaEnum.Black2010 Then
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Black_Control_ForeColor
            End If

            ' BeginUpdate suppresses repainting while nodes are added; EndUpdate sits after the
            ' Try block, so it runs whether loading succeeds or throws.
            Me.BeginUpdate()
            With Me.Nodes
                .Clear()
            End With
            ' Any exception while assigning the image list or adding groups is caught and ignored,
            ' leaving whatever groups were added before the failure.
            Try
                ' Image index 1 (groups) and 2 (users), used when nodes are created, refer to this
                ' list.
                Me.ImageList = Me.RepositoryAdminWindow.ImageListRepository

                If Me.PowerPanelsRepository.UserGroups.Count > 0 Then
                    Dim MyUserGroup As Repositories.UserGroup
                    For Each MyUserGroup In Me.PowerPanelsRepository.UserGroups
                        Me.AddUserGroup(MyUserGroup)
                    Next
                End If
            Catch ex As Exception
            End Try
            Me.EndUpdate()

            Me.PopupMenu = New ContextMenuStrip
            Me.PopupMenu.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)

            Me.MenuRename = New ToolStripMenuItem
            Me.MenuDelete = New ToolStripMenuItem
            Me.MenuNewUser = New ToolStripMenuItem
            Me.MenuRefresh = New ToolStripMenuItem

            Me.MenuNewUser.Text = "New User..."
            Me.MenuRename.Text = "Rename"
            Me.MenuDelete.Text = "Delete"
            Me.MenuRefresh.Text = "Refresh"
        End Sub

#End Region

#Region " Friend Functions "
        ''' <summary>
        ''' Adds a root node for the group unless a root node already holds a group with the same
        ''' GroupGUID. For example, with groups A and B shown, adding B again adds nothing, while
        ''' adding C appends a new node at the end. The new node uses image index 1 and gets a
        ''' placeholder child, so the expand glyph appears before any users are loaded.
        ''' </summary>
        Friend Sub AddUserGroup(ByVal MyUserGroup As Repositories.UserGroup)
            If Me.Nodes.Count > 0 Then
                Dim MyNode As System.Windows.Forms.TreeNode
                Dim MyFoundFlag As Boolean
                Dim MyNodeObject As Object
                Dim MyNodeCollection As System.Windows.Forms.TreeNodeCollection
                MyNodeCollection = Me.Nodes
                Dim MyNodeGUID As System.Guid
                Dim IsPlaceHolderVisible As Boolean
                For Each MyNode In MyNodeCollection
                    MyNodeObject = MyNode.Tag
                    If Not MyNodeObject Is Nothing Then
                        IsPlaceHolderVisible = (MyNodeObject.GetType Is GetType(Repositories.UserGroup))
                        ' Once a match is found the flag stays True; the rest of the loop only
                        ' re-reads tags.
                        If MyFoundFlag = False Then
                            If IsPlaceHolderVisible = True Then
                                MyNodeGUID = CType(MyNodeObject, Repositories.UserGroup).GroupGUID
                                MyFoundFlag = MyNodeGUID.Equals(MyUserGroup.GroupGUID)
                            End If
                        End If
                    End If
                Next
                If MyFoundFlag = False Then
                    Dim MyResultNode As New System.Windows.Forms.TreeNode(MyUserGroup.ObjectName, 1, 1)
                    MyResultNode.Tag = MyUserGroup
                    ' The placeholder child makes the node expandable; BeforeExpand recognises it
                    ' and swaps in the real users.
                    MyResultNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    Me.Nodes.Add(MyResultNode)
                End If
            Else
                Dim MyResultNode As New System.Windows.Forms.TreeNode(MyUserGroup.ObjectName, 1, 1)
                MyResultNode.Tag = MyUserGroup
                MyResultNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                Me.Nodes.Add(MyResultNode)
            End If
        End Sub
        ''' <summary>
        ''' Replaces all children of a group node with the group's current Users collection. Nodes
        ''' with no Tag or a non-group Tag are left untouched. If Users is Nothing or empty, the
        ''' node ends up with no children and loses its expand glyph.
        ''' </summary>
        Private Sub AddUsers(ByVal MyParentNode As System.Windows.Forms.TreeNode)
            If MyParentNode.Tag Is Nothing = True Then
                Exit Sub
            End If
            If Not MyParentNode.Tag.GetType Is GetType(Repositories.UserGroup) Then
                Exit Sub
            End If
            MyParentNode.Nodes.Clear()
            Dim MyUserGroup As Repositories.UserGroup = CType(MyParentNode.Tag, Repositories.UserGroup)
            Dim MyUsers As Repositories.Users = MyUserGroup.Users
            If Not MyUsers Is Nothing Then
                If MyUsers.Count > 0 Then
                    Dim MyUser As Repositories.User
                    For Each MyUser In MyUsers
                        Me.AddUser(MyParentNode, MyUser)
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Appends a user node with image index 2 without checking for duplicates; callers clear
        ''' the parent first.
        ''' </summary>
        Friend Sub AddUser(ByVal MyParentNode As System.Windows.Forms.TreeNode, ByVal MyUser As Repositories.User)
            Dim MyResultNode As New System.Windows.Forms.TreeNode(MyUser.UserName, 2, 2)
            MyResultNode.Tag = MyUser
            MyParentNode.Nodes.Add(MyResultNode)
        End Sub
        ''' <summary>
        ''' Finds the root node of the user's group by GroupGUID and rebuilds that node's whole
        ''' child list from the group's Users collection. It does not insert the single user, so the
        ''' user appears only if the group's collection already contains it. If no root node
        ''' matches, or the tree is empty, nothing changes.
        ''' </summary>
        Friend Sub AddUser(ByVal MyUser As Repositories.User)
            If Me.Nodes.Count > 0 Then
                Dim MyNode As System.Windows.Forms.TreeNode
                Dim MyFoundFlag As Boolean
                Dim MyNodeObject As Object
                Dim MyNodeCollection As System.Windows.Forms.TreeNodeCollection
                MyNodeCollection = Me.Nodes
                Dim MyNodeGUID As System.Guid
                Dim IsPlaceHolderVisible As Boolean
                For Each MyNode In MyNodeCollection
                    MyNodeObject = MyNode.Tag
                    If Not MyNodeObject Is Nothing Then
                        IsPlaceHolderVisible = (MyNodeObject.GetType Is GetType(Repositories.UserGroup))
                        If IsPlaceHolderVisible = True Then
                            MyNodeGUID = CType(MyNodeObject, Repositories.UserGroup).GroupGUID
                            MyFoundFlag = MyNodeGUID.Equals(MyUser.UserGroup.GroupGUID)
                            If MyFoundFlag = True Then
                                MyNode.Nodes.Clear()
                                AddUsers(MyNode)
                                ' Stops at the first matching group, so only one node is rebuilt.
                                Exit For
                            End If
                        End If
                    End If
                Next

            End If
        End Sub

#End Region

#Region " Private Properties "
        ''' <summary>
        ''' True only when the node has exactly one child and that child's text is the placeholder
        ''' text; a node with no children or two or more children returns False.
        ''' </summary>
        Private Function IsDummyNode(ByVal MyNode As System.Windows.Forms.TreeNode) As Boolean
            Dim MyResult As Boolean
            If MyNode.Nodes.Count = 1 AndAlso MyNode.Nodes(0).Text = "_node_Dummy_" Then
                MyResult = True
            Else
                MyResult = False
            End If
            Return MyResult
        End Function
#End Region

#Region " Event Handler "
        ''' <summary>
        ''' Collapses a node that still holds only the placeholder after expanding, so a group whose
        ''' users were not loaded is not left open showing the placeholder.
        ''' </summary>
        Private Sub Me_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterExpand
            Dim MyNode As System.Windows.Forms.TreeNode
            Dim MyFlag As Boolean
            MyNode = CType(e.Node, System.Windows.Forms.TreeNode)
            MyFlag = MyNode Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            MyFlag = IsDummyNode(MyNode)
            If MyFlag = True Then
                MyNode.Collapse()
            End If
        End Sub

        ''' <summary>
        ''' Loads users lazily. A node is loaded only when its single child is the placeholder, so
        ''' nodes already loaded keep their current children on later expansions until Refresh or
        ''' AddUser rebuilds them.
        ''' </summary>
        Private Sub Me_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Me.BeforeExpand
            Dim MyNode As System.Windows.Forms.TreeNode
            Dim MyFlag As Boolean
            MyNode = CType(e.Node, System.Windows.Forms.TreeNode)
            MyFlag = MyNode Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            ' Uses Or rather than OrElse, so both comparisons are evaluated.
            MyFlag = (Not MyNode.GetNodeCount(False) = 1) Or (Not MyNode.Nodes(0).Text = "_node_Dummy_")
            If MyFlag = True Then
                Exit Sub
            End If
            MyNode.Nodes.Clear()
            AddUsers(CType(e.Node, System.Windows.Forms.TreeNode))
        End Sub

        ''' <summary>
        ''' On a right-click, the clicked node becomes SelectedNode first, because
        ''' PrepareContextMenu and all menu handlers read SelectedNode rather than the clicked node.
        ''' </summary>
        Private Sub Me_NodeMouseClick(ByVal MySender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles Me.NodeMouseClick
            Dim MyFlag As Boolean
            If e.Button = MouseButtons.Right Then
                If e.Node.Tag Is Nothing = True Then
                    Exit Sub
                End If
                Me.SelectedNode = e.Node
                Call Me.PrepareContextMenu(e.Node.Tag)
                ' A tagged node of any other type gets an empty menu, and in that case nothing is
                ' shown.
                MyFlag = Me.PopupMenu.Items.Count > 0
                If MyFlag = True Then
                    ' The event's X and Y are in client coordinates, so they are converted to
                    ' screen coordinates for Show.
                    Dim MyPoint As New System.Drawing.Point(e.X, e.Y)
                    Me.PopupMenu.Show(Me.PointToScreen(MyPoint))
                End If
            End If
        End Sub

#End Region

#Region " PopupContextMenu Events "

        ''' <summary>
        ''' Lets editing start only for group and user nodes; another Tag type cancels the edit, and
        ''' a missing node or Tag turns label editing off for the control.
        ''' </summary>
        Private Sub Me_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Me.BeforeLabelEdit
            If e.Node Is Nothing = True Then
                Me.LabelEdit = False
                Exit Sub
            End If
            If e.Node.Tag Is Nothing = True Then
                Me.LabelEdit = False
                Exit Sub
            End If
            Select Case True
                Case e.Node.Tag.GetType Is GetType(Repositories.UserGroup)
                Case e.Node.Tag.GetType Is GetType(Repositories.User)
                Case Else
                    e.CancelEdit = True
            End Select
        End Sub

        ''' <summary>
        ''' Completes a rename started from the menu and commits it to the repository.
        ''' </summary>
        Private Sub Me_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Me.AfterLabelEdit
            Dim MyResult As Boolean
            Dim IsNameAvailable As Boolean

            ' WinForms passes Nothing when the edit was cancelled or the text was left unchanged;
            ' label editing is then switched off again.
            If e.Label Is Nothing = True Then
                Me.LabelEdit = False
                Exit Sub
            End If
            ' A label of only spaces, such as "   ", trims to length 0, so the edit is cancelled,
            ' a warning is shown and editing restarts so the user can type again.
            MyResult = String.IsNullOrEmpty(e.Label) OrElse e.Label.Length = 0 OrElse e.Label.Trim.Length = 0
            If MyResult = True Then
                e.CancelEdit = True
                MessageBox.Show("Blank name", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                e.Node.BeginEdit()
                Exit Sub
            End If

            ' For a group, the repository must exist, be authenticated and report admin rights;
            ' otherwise the edit is cancelled without a message and the old text returns.
            Select Case True
                Case e.Node.Tag.GetType Is GetType(Repositories.UserGroup)
                    Dim MyUserGroup As Repositories.UserGroup = CType(e.Node.Tag, Repositories.UserGroup)
                    Dim MyApplicationError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
                    If MyUserGroup.Repository Is Nothing = True Then
                        e.CancelEdit = True
                        Exit Sub
                    End If
                    If Not MyUserGroup.Repository.Authenticated Then
                        e.CancelEdit = True
                        Exit Sub
                    End If
                    If Not MyUserGroup.Repository.IsAdmin Then
                        e.CancelEdit = True
                        Exit Sub
                    End If
                    ' Rename reports success; on failure the edit is reopened. Any error
                    ' description is shown whether or not Rename succeeded.
                    MyResult = MyUserGroup.Rename(e.Label, MyApplicationError)
                    If MyResult = True Then
                        e.Node.EndEdit(False)
                    Else
                        e.CancelEdit = True
                        e.Node.BeginEdit()
                    End If
                    If Not MyApplicationError Is Nothing Then
                        MessageBox.Show(MyApplicationError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                ' User names are checked for forbidden characters before the repository checks;
                ' group names do not get this check.
                Case e.Node.Tag.GetType Is GetType(Repositories.User)
                    IsNameAvailable = CheckItemName(e.Label, True)
                    If IsNameAvailable = True Then
                        Dim MyUser As Repositories.User = CType(e.Node.Tag, Repositories.User)
                        Dim MyUserApplicationError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
                        If MyUser.Repository Is Nothing = True Then
                            e.CancelEdit = True
                            Exit Sub
                        End If
                        If Not MyUser.Repository.Authenticated Then
                            e.CancelEdit = True
                            Exit Sub
                        End If
                        If Not MyUser.Repository.IsAdmin Then
                            e.CancelEdit = True
                            Exit Sub
                        End If
                        IsNameAvailable = MyUser.Rename(e.Label, MyUserApplicationError)
                        If IsNameAvailable = True Then
                            e.Node.EndEdit(False)
                        Else
                            e.CancelEdit = True
                            e.Node.BeginEdit()
                        End If
                        If Not MyUserApplicationError Is Nothing Then
                            MessageBox.Show(MyUserApplicationError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
            End Select

        End Sub

        ''' <summary>
        ''' Returns True when the trimmed name contains none of \ / : * ? " &lt; &gt; | (ChrW(47) is
        ''' the slash, ChrW(34) the double quote). For example, "a/b" gives IndexOfAny = 1, so the
        ''' result is False, and a warning appears when MyFireMessage is True.
        ''' </summary>
        Private Function CheckItemName(ByVal MyCheckName As String, Optional ByVal MyFireMessage As Boolean = True) As Boolean
            Dim MyFlag As Boolean
            Dim MyResult As Boolean

            MyFlag = MyCheckName.Trim.IndexOfAny(New Char() {"\"c, ChrW(47), ":"c, "*"c, "?"c, ChrW(34), "<"c, ">"c, "|"c}) = -1
            If MyFlag = True Then
                MyResult = True
            Else
                If MyFireMessage = True Then
                    MessageBox.Show("Invalid item name." & vbCr & "Since item naming is strictly followed.Item cannot contain any of the following character." & vbCr & "The invalid characters are: '\','/', ':', '*','?','""','<','>',|'", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                MyResult = False
            End If
            Return MyResult
        End Function

        ''' <summary>
        ''' Rebuilds the menu for the node being clicked: every item is first disabled and removed,
        ''' then the items suited to the Tag type are enabled and added.
        ''' </summary>
        Private Sub PrepareContextMenu(ByVal MyDataObject As Object)

            Me.MenuNewUser.Enabled = False
            Me.MenuRename.Enabled = False
            Me.MenuDelete.Enabled = False
            Me.MenuRefresh.Enabled = False

            ' Prepare a new Context Menu
            Me.PopupMenu.Items.Clear()

            If MyDataObject Is Nothing = True Then
                Exit Sub
            End If

            ' Continue to add ContextMenu
            Select Case True
                ' The type test reads SelectedNode.Tag rather than the argument, so callers must
                ' select the node whose Tag they pass, as NodeMouseClick does.
                Case Me.SelectedNode.Tag.GetType Is GetType(Repositories.UserGroup)
                    Me.MenuNewUser.Enabled = True
                    Me.MenuRename.Enabled = True
                    ' Delete is disabled for a group or user whose AdministratorStatus is True.
                    Me.MenuDelete.Enabled = Not CType(Me.SelectedNode.Tag, Repositories.UserGroup).AdministratorStatus
                    Me.MenuRefresh.Enabled = True

                    PopupMenu.Items.Add(Me.MenuNewUser)
                    ' Separators are created new on each opening, because the earlier ones are
                    ' dropped by Items.Clear.
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    PopupMenu.Items.Add(Me.MenuRename)
                    PopupMenu.Items.Add(Me.MenuDelete)
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    PopupMenu.Items.Add(Me.MenuRefresh)
                ' Users get only Rename and Delete; New User and Refresh apply to groups only.
                Case Me.SelectedNode.Tag.GetType Is GetType(Repositories.User)
                    Me.MenuRename.Enabled = True
                    Me.MenuDelete.Enabled = Not CType(Me.SelectedNode.Tag, Repositories.User).AdministratorStatus

                    PopupMenu.Items.Add(Me.MenuRename)
                    PopupMenu.Items.Add(Me.MenuDelete)
            End Select

        End Sub

        ''' <summary>
        ''' Starts an in-place edit on the selected group or user; the new name is validated and
        ''' saved in AfterLabelEdit.
        ''' </summary>
        Private Sub OnMenuRename(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuRename.Click
            Dim MyFlag As Boolean
            MyFlag = Me.SelectedNode Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            MyFlag = Me.SelectedNode.Tag Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            Select Case True
                Case Me.SelectedNode.Tag.GetType Is GetType(Repositories.UserGroup)
                    ' LabelEdit must be True before BeginEdit, or the TreeView will not enter edit
                    ' mode.
                    Me.LabelEdit = True
                    MyFlag = Not Me.SelectedNode.IsEditing
                    If MyFlag = True Then
                        Me.SelectedNode.BeginEdit()
                    End If
                Case Me.SelectedNode.Tag.GetType Is GetType(Repositories.User)
                    Me.LabelEdit = True
                    MyFlag = Not Me.SelectedNode.IsEditing
                    If MyFlag = True Then
                        Me.SelectedNode.BeginEdit()
                    End If
                Case Else
                    Me.LabelEdit = False
            End Select
        End Sub

        ''' <summary>
        ''' For a group, reloads its data through Refresh and then rebuilds its child nodes from the
        ''' refreshed Users; other node types are ignored.
        ''' </summary>
        Private Sub OnMenuRefresh(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuRefresh.Click
            Dim MyFlag As Boolean
            Dim MyApplicationError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing

            MyFlag = Me.SelectedNode Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            MyFlag = Me.SelectedNode.Tag Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            Select Case True
                Case Me.SelectedNode.Tag.GetType Is GetType(Repositories.UserGroup)
                    CType(Me.SelectedNode.Tag, Repositories.UserGroup).Refresh()
                    AddUsers(Me.SelectedNode)
            End Select

        End Sub

        ''' <summary>
        ''' Deletes the selected group or user after a Yes/No confirmation. The tree node is removed
        ''' only when the repository Delete returns True; otherwise the error description is shown
        ''' if one was returned.
        ''' </summary>
        Private Sub OnMenuDelete(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuDelete.Click
            Dim MyFlag As Boolean
            Dim MyApplicationError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing

            MyFlag = Me.SelectedNode Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            MyFlag = Me.SelectedNode.Tag Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            Select Case True
                Case Me.SelectedNode.Tag.GetType Is GetType(Repositories.UserGroup)
                    Dim MyUserGroup As Repositories.UserGroup = CType(Me.SelectedNode.Tag, Repositories.UserGroup)
                    Dim MyName As String = "'" & MyUserGroup.ObjectName & "'"
                    MyName &= " will be deleted permanently from the repository."
                    ' Button2 makes No the default, so pressing Enter does not delete.
                    MyFlag = MessageBox.Show(MyName, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No
                    If MyFlag = True Then
                        Exit Sub
                    End If
                    MyFlag = MyUserGroup.Delete(MyApplicationError)
                    If MyFlag = True Then
                        Me.SelectedNode.Remove()
                    Else
                        MyFlag = Not MyApplicationError Is Nothing
                        If MyFlag = True Then
                            MessageBox.Show(MyApplicationError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                Case Me.SelectedNode.Tag.GetType Is GetType(Repositories.User)
                    Dim MyUser As Repositories.User = CType(Me.SelectedNode.Tag, Repositories.User)
                    Dim MyPlaceHolder As Repositories.UserGroup = CType(MyUser.UserGroup, Repositories.UserGroup)
                    Dim MyName As String = "'" & MyUser.UserName & "'"
                    MyName &= " will be deleted permanently from the repository."
                    MyFlag = MessageBox.Show(MyName, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No
                    If MyFlag = True Then
                        Exit Sub
                    End If
                    MyFlag = MyUser.Delete(MyApplicationError)
                    If MyFlag = True Then
                        Me.SelectedNode.Remove()
                    Else
                        MyFlag = Not MyApplicationError Is Nothing
                        If MyFlag = True Then
                            MessageBox.Show(MyApplicationError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
            End Select
        End Sub
#End Region

#Region " Menu New User Events "
        ''' <summary>
        ''' Opens the new-user dialog for the selected group. The created User is read inside the
        ''' Using block, before the form is disposed. AddUser then rebuilds that group's child list,
        ''' so the tree shows the group's current users.
        ''' </summary>
        Private Sub OnMenuNewUser(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuNewUser.Click
            Dim MyFlag As Boolean
            Dim MyUser As Repositories.User
            Dim MyApplicationError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing

            MyFlag = Me.SelectedNode Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            MyFlag = Me.SelectedNode.Tag Is Nothing
            If MyFlag = True Then
                Exit Sub
            End If
            MyFlag = Me.SelectedNode.Tag.GetType Is GetType(Repositories.UserGroup)
            If MyFlag = True Then
                MyUser = Nothing
                Using MyForm As New FormRepositoryUser(CType(Me.PowerPanelsRepository, Repositories.PowerPanelsRepository), CType(Me.RepositoryAdminWindow.ImageListRepository, ImageList), Me.RepositoryAdminWindow.ColorSchema)
                    MyForm.UserGroup = CType(Me.SelectedNode.Tag, Repositories.UserGroup)
                    ' Shown modally with this control as owner, so DialogOk and User are read only
                    ' after the dialog closes.
                    MyForm.ShowDialog(Me)
                    MyFlag = MyForm.DialogOk
                    If MyFlag = True Then
                        MyUser = CType(MyForm.User, Repositories.User)
                    End If
                End Using
                ' MyUser stays Nothing when the dialog was not confirmed, so the tree changes only
                ' after a successful creation.
                MyFlag = Not MyUser Is Nothing
                If MyFlag = True Then
                    Me.AddUser(MyUser)
                End If
            End If

        End Sub
#End Region

    End Class
End Namespace
