' Shows a dialog where the user picks one report group from a tree of repositories and their
' nested report groups. Each constructor fills the root nodes from one repository or a collection
' of them, and each node's Tag holds its repository or group object. Child levels load on demand:
' a placeholder child named "_node_Dummy_" gives a node its expand glyph, and BeforeExpand swaps
' it for real children through AddReportGroupsAndReports. Clicks and selection changes update
' mvarSelectedNode and enable OK only for a node tagged with a ReportGroup. OK and Cancel set
' mvarDialogOk and hide the form, so the caller reads DialogOk and ReportGroup afterwards.
Imports Cydalio.ClearView
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants.SkinColorConstants
Imports Cydalio.Common.Constants
Imports Cydalio.Common


Namespace Global.Cydalio.Win.Repository
Public Class FormSelectRepositoryReportGroup
    Implements Cydalio.Common.IColorSchema

#Region " Private Data members "
    Private mvarReportGroup As PowerPanels.Repositories.ReportGroup
    ''' <summary>
    ''' Starts False and is set True only by OnButtonOkClick once a ReportGroup node is selected;
    ''' Cancel sets it back to False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' Set by the mouse-click and AfterSelect handlers, and read by the ReportGroup property and
    ''' OnButtonOkClick to decide what was chosen.
    ''' </summary>
    Private mvarSelectedNode As TreeNode

#End Region


#Region " Public Constructors "

    ''' <summary>
    ''' Builds the dialog over a collection of repositories. ColorSchema is set after
    ''' InitializeComponent because its setter colours tvDataSources, which must exist by then.
    ''' </summary>
    Public Sub New(ByVal MyPowerPanelsRepositories As PowerPanels.Repositories.PowerPanelsRepositories, ByVal MyImageList As System.Windows.Forms.ImageList, ByVal myColorSchema As ColorSchemaEnum)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' With KeyPreview on, the form's KeyDown handler sees Enter, Escape and F1 before the tree
        ' does.
        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema

        'Set the Selected File to Nothing initially...
        Me.mvarReportGroup = Nothing

        ' The image list must be attached before the tree is filled so that the ImageIndex values
        ' used for nodes resolve against the caller's list.
        Me.tvDataSources.ImageList = MyImageList

        InitialiseDataSources(MyPowerPanelsRepositories)
    End Sub
    ''' <summary>
    ''' Builds the dialog over a single repository, in the same order of steps as the collection
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal MyPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository, ByVal MyImageList As System.Windows.Forms.ImageList, ByVal myColorSchema As ColorSchemaEnum)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema

        'Set the Selected File to Nothing initially...
        Me.mvarReportGroup = Nothing

        Me.tvDataSources.ImageList = MyImageList

        InitialiseDataSources(MyPowerPanelsRepository)
    End Sub

#End Region

#Region " Color Schema functionality "

#Region "Override Properties"
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' Maps the current VisualStyle back to a schema value, and any style not listed reads
            ' as Default.
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Default
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return ColorSchemaEnum.ExtendedBlack
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.ExtendedBlue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return ColorSchemaEnum.ExtendedSilver
                Case Else
                    Return ColorSchemaEnum.Default
            End Select

        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            ' A value not listed here leaves VisualStyle unchanged.
            Select Case MyValue
                Case ColorSchemaEnum.Default
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case ColorSchemaEnum.ExtendedBlue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.ExtendedSilver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case ColorSchemaEnum.ExtendedBlack
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
            End Select

            ' Reads the schema back through the getter, so the tree colours follow the VisualStyle
            ' actually in effect. For example, an unlisted value set while the style is
            ' Office2010Silver still gives the ExtendedSilver tree colours.
            Select Case Me.ColorSchema
                Case ColorSchemaEnum.Default
                    Me.tvDataSources.BackColor = BackColor_Blue2007()
                    Me.tvDataSources.ForeColor = Blue_Control_ForeColor()
                Case ColorSchemaEnum.Silver
                    Me.tvDataSources.ForeColor = Silver_Control_ForeColor()
                    Me.tvDataSources.BackColor = BackColor_Silver2007()
                Case ColorSchemaEnum.Black
                    ' Black and ExtendedBlack both use the same mid-grey tree background.
                    Me.tvDataSources.BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
                    Me.tvDataSources.ForeColor = Black_Control_ForeColor()
                Case ColorSchemaEnum.ExtendedBlue
                    Me.tvDataSources.ForeColor = Blue_Control_ForeColor()
                    Me.tvDataSources.BackColor = BackColor_Blue2010()
                Case ColorSchemaEnum.ExtendedSilver
                    Me.tvDataSources.ForeColor = Silver_Control_ForeColor()
                    Me.tvDataSources.BackColor = BackColor_Silver2010()
                Case ColorSchemaEnum.ExtendedBlack
                    Me.tvDataSources.BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
                    Me.tvDataSources.ForeColor = Black_Control_ForeColor()
            End Select

        End Set
    End Property

#End Region

#End Region

#Region " Populate Trees on Form Initial Load "

    ''' <summary>
    ''' Returns early on Nothing or an empty collection, before Nodes.Clear, so the tree keeps
    ''' whatever it already held. Otherwise it adds one root node per repository, tagged with that
    ''' repository.
    ''' </summary>
    Private Sub InitialiseDataSources(ByVal MyPowerPanelsRepositories As PowerPanels.Repositories.PowerPanelsRepositories)
        If MyPowerPanelsRepositories Is Nothing Then Return
        If MyPowerPanelsRepositories.Count <= 0 Then Return

        ' BeginUpdate and EndUpdate hold off repainting while every root and child node is added.
        Me.tvDataSources.BeginUpdate()

        Me.tvDataSources.Nodes.Clear()
        Dim MyNewPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository
        Dim NewTreeNode As TreeNode

        For Each MyNewPowerPanelsRepository In MyPowerPanelsRepositories
            NewTreeNode = New TreeNode(MyNewPowerPanelsRepository.DisplayName)
            NewTreeNode.ImageIndex = 108
            NewTreeNode.SelectedImageIndex = 108
            NewTreeNode.Tag = MyNewPowerPanelsRepository
            'Add the new file node
            Me.tvDataSources.Nodes.Add(NewTreeNode)
            ' Only repositories that are already authenticated get their groups now. The others
            ' are filled when first expanded, and AddReportGroupsAndReports tries to authenticate
            ' them at that point.
            If MyNewPowerPanelsRepository.Authenticated Then
                AddReportGroupsAndReports(NewTreeNode)
            End If
            ' A root with children opens straight away. A root with none gets the placeholder so
            ' it still shows an expand glyph, and this includes an authenticated repository that
            ' has no groups.
            If NewTreeNode.Nodes.Count > 0 Then
                NewTreeNode.Expand()
            Else
                NewTreeNode.Nodes.Add(New TreeNode("_node_Dummy_"))
            End If
        Next
        Me.tvDataSources.EndUpdate()

    End Sub
    ''' <summary>
    ''' Single-repository version of the fill above, returning early only when the repository is
    ''' Nothing.
    ''' </summary>
    Private Sub InitialiseDataSources(ByVal MyPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository)
        Dim NewTreeNode As TreeNode

        If MyPowerPanelsRepository Is Nothing Then Return

        Me.tvDataSources.BeginUpdate()

        Me.tvDataSources.Nodes.Clear()

        NewTreeNode = New TreeNode(MyPowerPanelsRepository.DisplayName)
        NewTreeNode.ImageIndex = 108
        NewTreeNode.SelectedImageIndex = 108
        NewTreeNode.Tag = MyPowerPanelsRepository
        'Add the new file node
        Me.tvDataSources.Nodes.Add(NewTreeNode)

        If MyPowerPanelsRepository.Authenticated Then
            AddReportGroupsAndReports(NewTreeNode)
        End If

        If NewTreeNode.Nodes.Count > 0 Then
            NewTreeNode.Expand()
        Else
            NewTreeNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        End If
        Me.tvDataSources.EndUpdate()
    End Sub

#End Region

#Region " Properties "
    ''' <summary>
    ''' True only after OK accepted a ReportGroup node. The caller should check it before using
    ''' ReportGroup.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Reflects the selected node whether or not Accept was used, so DialogOk is what tells an
    ''' accepted choice apart. Returns Nothing unless the node's Tag is exactly a ReportGroup.
    ''' </summary>
    Public ReadOnly Property ReportGroup() As PowerPanels.Repositories.ReportGroup
        Get
            If Me.mvarSelectedNode Is Nothing Then
                Return Nothing
            ElseIf Me.mvarSelectedNode.Tag Is Nothing Then
                Return Nothing
            ElseIf Not Me.mvarSelectedNode.Tag.GetType Is GetType(PowerPanels.Repositories.ReportGroup) Then
                Return Nothing
            Else
                Return DirectCast(Me.mvarSelectedNode.Tag, PowerPanels.Repositories.ReportGroup)
            End If
        End Get
    End Property

#End Region

#Region " Summary Tree Render Logic "

    ''' <summary>
    ''' Closes the node again if, after expanding, its only child is still the placeholder, so the
    ''' placeholder is never left on view.
    ''' </summary>
    Private Sub Me_AfterExpand(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvDataSources.AfterExpand
        Dim MyHasNode As Boolean

        If e.Node Is Nothing Then Return

        ' Example: a node whose single child has the text "_node_Dummy_" gives True and is
        ' collapsed; a node with two real children gives False and stays open.
        MyHasNode = e.Node.GetNodeCount(False) = 1 AndAlso e.Node.Nodes(0).Text.Equals("_node_Dummy_")

        If Not MyHasNode Then Return

        e.Node.Collapse()

    End Sub
    Private Sub Me_BeforeExpand(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvDataSources.BeforeExpand
        Dim MyHasNode As Boolean

        If e.Node Is Nothing Then Return

        ' True when the node is not in placeholder state, for example with three real children or
        ' none. Such a branch returns here and is not rebuilt on each expand.
        MyHasNode = e.Node.GetNodeCount(False) <> 1 OrElse e.Node.Nodes(0).Text <> "_node_Dummy_"

        If MyHasNode Then Return

        ' The placeholder is removed before loading. If the load adds nothing, the node ends with
        ' no children and loses its expand glyph.
        e.Node.Nodes.Clear()

        AddReportGroupsAndReports(e.Node)

    End Sub
    ''' <summary>
    ''' Clears OK, the tree selection and mvarSelectedNode first, so a click on a node without a Tag
    ''' leaves nothing selected and OK disabled.
    ''' </summary>
    Private Sub Me_NodeMouseClick(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvDataSources.NodeMouseClick

        Dim MyNoNodeAvailable As Boolean

        Me.ButtonOK.Enabled = False
        Me.tvDataSources.SelectedNode = Nothing
        mvarSelectedNode = Nothing

        MyNoNodeAvailable = e.Node Is Nothing
        If MyNoNodeAvailable Then Return

        MyNoNodeAvailable = e.Node.Tag Is Nothing
        If MyNoNodeAvailable Then Return

        Me.tvDataSources.SelectedNode = e.Node

        mvarSelectedNode = DirectCast(e.Node, TreeNode)

        ' Uses an exact type match, so only a node whose Tag is exactly a ReportGroup enables OK;
        ' a repository node leaves it disabled.
        Me.ButtonOK.Enabled = mvarSelectedNode.Tag.GetType Is GetType(PowerPanels.Repositories.ReportGroup)
    End Sub
    ''' <summary>
    ''' Also fires when the click handler sets SelectedNode. A node without a Tag is still stored
    ''' here, but ReportGroup returns Nothing for it, so OK stays disabled.
    ''' </summary>
    Private Sub tvDataSources_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvDataSources.AfterSelect
        ' Keeps the selection in step with keyboard navigation as well as mouse clicks.
        mvarSelectedNode = e.Node
        Me.ButtonOK.Enabled = Me.ReportGroup IsNot Nothing
    End Sub

#Region " Hierarchical Renderings "
    ''' <summary>
    ''' A double-click goes through the OK handler, which repeats its own checks on
    ''' mvarSelectedNode. A double-click on a repository node therefore accepts nothing.
    ''' </summary>
    Private Sub tvDataSources_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvDataSources.NodeMouseDoubleClick
        OnButtonOkClick(Nothing, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Fills one level of children under a node, chosen by the exact type of its Tag: a repository
    ''' gives its top-level report groups, and a report group gives its sub-groups. Each new child
    ''' carries a placeholder so the next level loads when it is expanded. Any other Tag type leaves
    ''' the node emptied.
    ''' </summary>
    Private Sub AddReportGroupsAndReports(ByVal MyParentNode As TreeNode)
        Dim MyPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository
        Dim MyErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError
        Dim MyNewNode As TreeNode

        If MyParentNode Is Nothing Then Return
        If MyParentNode.Tag Is Nothing Then Return

        ' Clearing first means a repeated call rebuilds this level rather than adding duplicates.
        MyParentNode.Nodes.Clear()

        ' Select Case True runs the first branch whose type test holds.
        Select Case True
            Case MyParentNode.Tag.GetType Is GetType(PowerPanels.Repositories.PowerPanelsRepository)
                MyPowerPanelsRepository = DirectCast(MyParentNode.Tag, PowerPanels.Repositories.PowerPanelsRepository)

                ' Tries to authenticate before reading groups. If AuthenticateUser returns False
                ' or there are no groups, the node is left with no children. An exception leaves
                ' the nodes added before it was raised.
                If Not MyPowerPanelsRepository.Authenticated Then
                    MyErrorInfo = Nothing
                    Dim MyNewCredentials As System.Net.ICredentials = Nothing
                    Dim MyFound As Boolean

                    Try
                        MyFound = MyPowerPanelsRepository.AuthenticateUser(MyErrorInfo)
                        If MyFound Then
                            Dim MyLocalReportGroups As PowerPanels.Repositories.ReportGroups = CType(MyPowerPanelsRepository.ReportGroups, PowerPanels.Repositories.ReportGroups)
                            MyFound = (MyLocalReportGroups IsNot Nothing) AndAlso (MyLocalReportGroups.Count > 0)
                            If MyFound Then
                                For Each MyReportGroup As PowerPanels.Repositories.ReportGroup In MyLocalReportGroups
                                    'Create a new node
                                    MyNewNode = New TreeNode(MyReportGroup.ObjectName)
                                    ' Group nodes use image 9 when not selected and image 10 when
                                    ' selected.
                                    MyNewNode.ImageIndex = 9
                                    MyNewNode.SelectedImageIndex = 10
                                    MyNewNode.Tag = MyReportGroup

                                    'Add the new file node
                                    MyParentNode.Nodes.Add(MyNewNode)

                                    ' A placeholder on every group lets it show an expand glyph
                                    ' without loading its sub-groups yet.
                                    MyNewNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                Next
                            End If
                        End If

                    Catch ex As Exception

                    End Try
                Else
                    ' Already authenticated, so the groups are read directly and built the same
                    ' way as above.
                    Dim MyReportGroups1 As PowerPanels.Repositories.ReportGroups
                    MyReportGroups1 = CType(MyPowerPanelsRepository.ReportGroups, PowerPanels.Repositories.ReportGroups)
                    If (MyReportGroups1 IsNot Nothing) AndAlso (MyReportGroups1.Count > 0) Then
                        For Each MyReportGroup As PowerPanels.Repositories.ReportGroup In MyReportGroups1
                            MyNewNode = New TreeNode(MyReportGroup.ObjectName)
                            MyNewNode.ImageIndex = 9
                            MyNewNode.SelectedImageIndex = 10
                            MyNewNode.Tag = MyReportGroup
                            MyParentNode.Nodes.Add(MyNewNode)
                            MyNewNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                        Next
                    End If
                End If

            ' Sub-groups come from the group's own ReportGroups collection. A group without
            ' sub-groups ends with no children.
            Case MyParentNode.Tag.GetType Is GetType(PowerPanels.Repositories.ReportGroup)
                Dim MyReportGroup As PowerPanels.Repositories.ReportGroup = DirectCast(MyParentNode.Tag, PowerPanels.Repositories.ReportGroup)
                Dim MyReportGroups As PowerPanels.Repositories.ReportGroups = CType(MyReportGroup.ReportGroups, PowerPanels.Repositories.ReportGroups)
                If (MyReportGroups IsNot Nothing) AndAlso (MyReportGroups.Count > 0) Then
                    For Each ReportGroup As PowerPanels.Repositories.ReportGroup In MyReportGroups
                        MyNewNode = New TreeNode(ReportGroup.ObjectName)
                        MyNewNode.ImageIndex = 9
                        MyNewNode.SelectedImageIndex = 10
                        MyNewNode.Tag = ReportGroup
                        MyParentNode.Nodes.Add(MyNewNode)
                        MyNewNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    Next
                End If
        End Select
    End Sub
#End Region

#End Region

#Region " Form Buttom Event Logic "
    ''' <summary>
    ''' Hides rather than closes the form, so the caller can still read DialogOk, which is now
    ''' False.
    ''' </summary>
    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    ''' <summary>
    ''' Repeats the ReportGroup property's three checks because double-click and Enter also call
    ''' this handler. The form is hidden only when a ReportGroup node is selected.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim MyNoReportGroup As Boolean

        MyNoReportGroup = mvarSelectedNode Is Nothing

        'Return if there is no File Selected
        If MyNoReportGroup Then Return

        MyNoReportGroup = mvarSelectedNode.Tag Is Nothing

        If MyNoReportGroup Then Return

        MyNoReportGroup = Not mvarSelectedNode.Tag.GetType Is GetType(PowerPanels.Repositories.ReportGroup)

        If MyNoReportGroup Then Return

        Me.mvarDialogOk = True
        Me.Hide()

    End Sub

#End Region

#Region " Form Key Logic "

    ''' <summary>
    ''' Works because KeyPreview is set: Enter accepts only while OK is enabled, Escape cancels, and
    ''' F1 goes to the help handler. Other keys pass through untouched.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim MyKeyCode As System.Windows.Forms.Keys = e.KeyCode
        Dim MyTypedEnter As Boolean = (MyKeyCode = System.Windows.Forms.Keys.Return)

        Dim MyOkPressing As Boolean

        If MyTypedEnter Then
            ' The same flag is reused for each key test. Here it means OK is disabled, so Enter
            ' does nothing.
            MyOkPressing = Not Me.ButtonOK.Enabled
            If MyOkPressing Then Return
            OnButtonOkClick(Nothing, EventArgs.Empty)
            Return
        End If

        MyOkPressing = (MyKeyCode = System.Windows.Forms.Keys.Escape)
        If MyOkPressing Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
            Return
        End If

        MyOkPressing = (MyKeyCode = System.Windows.Forms.Keys.F1)
        If MyOkPressing Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
            Return
        End If
    End Sub

#End Region

End Class
End Namespace
