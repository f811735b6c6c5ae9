' Shows a repository's user groups in a checkable tree and collects the checked groups and users
' for the caller, loading each group's users only when that group is first expanded. The
' constructor fills the tree while mvarFirstPass is set, so AfterCheck ignores check events raised
' during setup. Each group node starts with a single "_node_Dummy_" child: BeforeExpand swaps it
' for user nodes, AfterExpand folds a node still holding it, and CheckNodeSelected never descends
' into it. Every check change rebuilds SelectedObjects and enables OK only when something is
' selected. OK and Cancel set DialogOk and hide the form, so the caller reads both properties
' afterwards.
Imports Cydalio.ClearView
Imports PowerPanels.Repositories
Namespace Global.Cydalio.Win.Repository
Public Class FormSelectRepositoryUserOrUserGroup
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Set True by OK or Enter and False by Cancel or Escape; it starts False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarSelectedObjects As List(Of Object)
    ''' <summary>
    ''' True only while the constructor builds the tree, so AfterCheck does nothing during that
    ''' time.
    ''' </summary>
    Private mvarFirstPass As Boolean

    Public ReadOnly Property SelectedObjects As List(Of Object)
        Get
            ' Created on first use, so callers never receive Nothing; the same list is cleared and
            ' refilled on every check change, so a held reference sees those changes.
            If mvarSelectedObjects Is Nothing Then mvarSelectedObjects = New List(Of Object)
            Return mvarSelectedObjects
        End Get
    End Property

    Public ReadOnly Property DialogOk As Boolean
        Get
            ' Comparing with True yields the field's own value.
            Return mvarDialogOk = True
        End Get
    End Property

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get

            ' Maps the ribbon VisualStyle back to the schema enum; any style other than the six
            ' listed reads as Office2007Blue.
            Dim mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum

            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                Case Else
                    mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
            End Select

            Return mvarColorSchema

        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)

            ' A value outside these six cases leaves VisualStyle as it was.
            Select Case MyValue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
            End Select

            ' Reads the schema back through the getter, so the tree colours follow the style
            ' actually in effect; if VisualStyle was left unchanged, the colours follow whatever
            ' the getter maps that style to.
            Select Case Me.ColorSchema
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                    Me.tvDataSources.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2007()
                    Me.tvDataSources.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Blue_Control_ForeColor()
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                    Me.tvDataSources.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Silver_Control_ForeColor()
                    Me.tvDataSources.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2007()
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                    ' The black schemes use a fixed mid-grey background instead of a
                    ' SkinColorConstants value.
                    Me.tvDataSources.BackColor = Color.FromArgb(128, 128, 128)
                    Me.tvDataSources.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Black_Control_ForeColor()
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                    Me.tvDataSources.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Blue_Control_ForeColor()
                    Me.tvDataSources.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2010()
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                    Me.tvDataSources.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Silver_Control_ForeColor()
                    Me.tvDataSources.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2010()
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                    Me.tvDataSources.BackColor = Color.FromArgb(128, 128, 128)
                    Me.tvDataSources.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Black_Control_ForeColor()
            End Select

        End Set
    End Property

    Private Sub AddUsers(ByVal MyParentNode As TreeNode)

        Dim mvarUsers As Users
        Dim mvarUser As User

        ' Only group nodes expand into users; an untagged node or one tagged with any other type
        ' keeps its children.
        If MyParentNode.Tag Is Nothing OrElse (Not MyParentNode.Tag.GetType Is GetType(UserGroup)) Then Exit Sub

        ' Clearing first stops repeated calls from duplicating users, and because it runs before
        ' the empty check, a group without users ends with no children.
        MyParentNode.Nodes.Clear()

        mvarUsers = DirectCast(DirectCast(MyParentNode.Tag, UserGroup).Users, Users)

        If mvarUsers Is Nothing OrElse mvarUsers.Count <= 0 Then Exit Sub

        For Each mvarUser In mvarUsers

            Me.AddUser(MyParentNode, mvarUser)

        Next

    End Sub

    Friend Sub AddUser(ByVal MyParentNode As TreeNode, ByVal MyUser As User)

        Dim mvarNewNode As TreeNode

        ' Users take image index 3 for both states, while groups use 2.
        mvarNewNode = New TreeNode(MyUser.UserName, 3, 3)

        mvarNewNode.Tag = MyUser
        MyParentNode.Nodes.Add(mvarNewNode)

    End Sub

    Private Sub tvDataSources_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvDataSources.AfterCheck

        Dim mvarCheckedNodeCount As Boolean

        ' Skips check events raised while the constructor is still building the tree.
        If mvarFirstPass Then Exit Sub

        ' The selection is rebuilt from scratch, so one check change rescans the whole tree.
        SelectedObjects.Clear()

        ' GetNodeCount(False) counts only top-level nodes; an empty tree leaves the list empty and
        ' OK disabled.
        mvarCheckedNodeCount = tvDataSources.GetNodeCount(False) > 0

        If mvarCheckedNodeCount Then
            Me.CheckNodeSelected(tvDataSources.Nodes)
        End If

        ButtonOK.Enabled = SelectedObjects.Count > 0

    End Sub

    Private Sub Me_AfterExpand(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvDataSources.AfterExpand

        If e.Node Is Nothing Then Exit Sub

        ' A node that still holds only its placeholder is folded again...
        If Not (e.Node.GetNodeCount(False) = 1 AndAlso e.Node.Nodes(0).Text.Equals("_node_Dummy_")) Then Exit Sub

        e.Node.Collapse()

    End Sub

    Private Sub Me_BeforeExpand(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvDataSources.BeforeExpand

        If e.Node Is Nothing Then Exit Sub

        ' Only a node still holding its placeholder gets its Users...
        If Not e.Node.GetNodeCount(False) = 1 OrElse Not e.Node.Nodes(0).Text = "_node_Dummy_" Then Exit Sub

        ' The children are cleared for any node that passes the guard, so a node whose tag is not
        ' a UserGroup loses its placeholder and ends with no children.
        e.Node.Nodes.Clear()
        ' After this the placeholder is gone, so later expansions fail the guard and keep the
        ' loaded user nodes and their check states.
        Me.AddUsers(e.Node)

    End Sub

    ''' <summary>
    ''' Walks the tree depth-first and adds objects in tree order.
    ''' </summary>
    Private Sub CheckNodeSelected(ByVal MyNodes As TreeNodeCollection)

        Dim mvarNode As TreeNode

        For Each mvarNode In MyNodes

            ' If a Node has been selected take its object...
            If mvarNode.Checked AndAlso mvarNode.Tag IsNot Nothing Then

                ' The GetType Is tests match exact types only, so an object of a derived type is
                ' not collected.
                If mvarNode.Tag.GetType Is GetType(UserGroup) Then

                    SelectedObjects.Add(mvarNode.Tag)

                ElseIf mvarNode.Tag.GetType Is GetType(User) Then

                    ' A User whose UserGroup is selected too comes with the UserGroup...
                    If mvarNode.Parent IsNot Nothing AndAlso mvarNode.Parent.Tag IsNot Nothing AndAlso mvarNode.Parent.Tag.GetType Is GetType(UserGroup) Then
                        ' For example, group G checked with its user U checked adds only G; U
                        ' checked under an unchecked G adds U alone.
                        If Not mvarNode.Parent.Checked Then
                            SelectedObjects.Add(mvarNode.Tag)
                        End If
                    Else
                        SelectedObjects.Add(mvarNode.Tag)
                    End If

                End If

            End If

            ' Inspect Child Nodes, excluding the placeholder...
            If mvarNode.GetNodeCount(False) > 0 Then
                ' A group not yet expanded still holds only its placeholder, so nothing is scanned
                ' under it.
                If Not (mvarNode.GetNodeCount(False) = 1 AndAlso mvarNode.Nodes(0).Text = "_node_Dummy_") Then
                    Call CheckNodeSelected(mvarNode.Nodes)
                End If
            End If

        Next

    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Hide keeps the form alive so the caller can still read DialogOk and SelectedObjects.
        mvarDialogOk = False
        Me.Hide()

    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        mvarDialogOk = True
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Receives keys before the focused control because the constructor sets KeyPreview; Enter is
    ''' ignored while OK is disabled, matching the button.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim mykey As System.Windows.Forms.Keys = e.KeyCode

        Select Case mykey
            Case System.Windows.Forms.Keys.Enter
                If Not ButtonOK.Enabled Then Exit Sub
                Me.OnButtonOkClick(Nothing, EventArgs.Empty)
            Case System.Windows.Forms.Keys.Escape
                Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
            Case System.Windows.Forms.Keys.F1
                ' The help handler has an empty body, so F1 currently has no effect.
                Me.OnButtonHelpClick(Nothing, EventArgs.Empty)
        End Select

    End Sub

    ''' <summary>
    ''' mvarFirstPass is raised before InitializeComponent, and the colour schema is applied only
    ''' afterwards because its setter touches tvDataSources.
    ''' </summary>
    Public Sub New(ByVal MyPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository, ByVal MyImageList As System.Windows.Forms.ImageList, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)

        MyBase.New()

        mvarFirstPass = True

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.KeyPreview = True
        ColorSchema = myColorSchema

        ' The image list is assigned before any nodes are added, so the group and user nodes can
        ' resolve their image indexes.
        Me.tvDataSources.ImageList = MyImageList

        InitialiseDataSources(MyPowerPanelsRepository)

        ' From here on, check changes update SelectedObjects and the OK button.
        mvarFirstPass = False

    End Sub

    Private Sub InitialiseDataSources(ByVal MyPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository)

        Dim mnodeUserGroup As TreeNode
        Dim myUserGroup As UserGroup
        Dim mvarHasChildNode As Boolean

        ' With no repository, the tree keeps whatever the designer gave it.
        If MyPowerPanelsRepository Is Nothing Then Exit Sub

        ' BeginUpdate and EndUpdate hold back repainting while the group nodes are added in bulk.
        Me.tvDataSources.BeginUpdate()

        ' Populate the tree with the Repository's UserGroups...
        Me.tvDataSources.Nodes.Clear()

        mvarHasChildNode = MyPowerPanelsRepository.UserGroups.Count > 0

        If mvarHasChildNode Then

            For Each myUserGroup In MyPowerPanelsRepository.UserGroups

                ' Group nodes are labelled with ObjectName and use image index 2 in both states.
                mnodeUserGroup = New TreeNode(myUserGroup.ObjectName)
                mnodeUserGroup.ImageIndex = 2
                mnodeUserGroup.SelectedImageIndex = 2
                mnodeUserGroup.Tag = myUserGroup

                Me.tvDataSources.Nodes.Add(mnodeUserGroup)

                ' The placeholder gives every group an expand glyph without loading its users yet.
                mnodeUserGroup.Nodes.Add(New TreeNode("_node_Dummy_"))

            Next

        End If

        Me.tvDataSources.EndUpdate()

    End Sub

End Class
End Namespace
