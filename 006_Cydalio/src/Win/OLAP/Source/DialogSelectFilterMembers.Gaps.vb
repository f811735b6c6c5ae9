Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
    ''' <summary>
    ''' Members the dialog's constructor, its OK and its callers need that no piece declares,
    ''' written over the controls its InitializeComponent creates: the options (GroupOptions with
    ''' MenuFilterNone/Function/Search) and the member tree tvAvailableMembers (a node per level of
    ''' the hierarchy; a level opens on its members, a member on its children, read from the cube
    ''' when the node is first expanded; with multi-selection the nodes carry check boxes).
    ''' </summary>
    Partial Public Class DialogSelectFilterMembers

        Private Const DUMMY_NODE As String = "_node_Dummy_"

        ' An error while preparing the dialog is shown to the user; the dialog still opens.
        Private Sub ErrorReport(ByVal MyException As Exception)
            MessageBox.Show(MyException.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Sub

        Private Sub SetColorSchema(ByVal MyValue As ColorSchemaEnum)
            Me.ColorSchema = MyValue
        End Sub

        ' The tree takes the dialog's small images when the caller has given them.
        Private Sub InitColorSchema()
            If ImageList16 IsNot Nothing Then tvAvailableMembers.ImageList = ImageList16
        End Sub

        ''' <summary>Whether several members can be picked (check boxes on the tree).</summary>
        Public Property MultiSelect() As Boolean
            Get
                Return mvarIsMultiSelection
            End Get
            Set(ByVal Value As Boolean)
                mvarIsMultiSelection = Value
                tvAvailableMembers.CheckBoxes = Value
            End Set
        End Property

        ''' <summary>Lists the hierarchy's levels in the tree; the options show when MyShowToolbar is True.</summary>
        Public Sub Initialize(ByVal MyShowToolbar As Boolean)
            GroupOptions.Visibility = If(MyShowToolbar, C1.Win.C1InputPanel.Visibility.Visible, C1.Win.C1InputPanel.Visibility.Collapsed)
            MenuFilterNone.Visibility = GroupOptions.Visibility
            MenuFilterFunction.Visibility = GroupOptions.Visibility
            MenuFilterSearch.Visibility = GroupOptions.Visibility
            InitColorSchema()
            tvAvailableMembers.Nodes.Clear()
            If mvarHierarchy Is Nothing OrElse mvarHierarchy.Levels Is Nothing Then Exit Sub
            For Each MyLevel As Level In mvarHierarchy.Levels
                AddExpandableNode(tvAvailableMembers.Nodes, MyLevel.Caption, MyLevel)
            Next
        End Sub

        ''' <summary>
        ''' Lists the levels and opens the path down to the given member (its level's members),
        ''' which becomes the selected node, checked with multi-selection.
        ''' </summary>
        Public Sub Initialise(ByRef MyPivotMember As Member)
            Initialize(True)
            If MyPivotMember Is Nothing OrElse MyPivotMember.Level Is Nothing Then Exit Sub
            For Each MyLevelNode As TreeNode In tvAvailableMembers.Nodes
                If MyLevelNode.Tag Is MyPivotMember.Level OrElse (TypeOf MyLevelNode.Tag Is Level AndAlso CType(MyLevelNode.Tag, Level).UniqueName = MyPivotMember.Level.UniqueName) Then
                    MyLevelNode.Expand()
                    For Each MyNode As TreeNode In MyLevelNode.Nodes
                        If TypeOf MyNode.Tag Is Member AndAlso CType(MyNode.Tag, Member).UniqueName = MyPivotMember.UniqueName Then
                            mvarSelectedNode = MyNode
                            tvAvailableMembers.SelectedNode = MyNode
                            If mvarIsMultiSelection Then MyNode.Checked = True
                        End If
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Lists the levels with the given level opened on the members of the cube's search for
        ''' the conditions (DialogSearchMembersComplex's), to be picked or checked.
        ''' </summary>
        Public Sub Initialize(ByVal MyLevel As Level, ByVal MySearchConditions As SearchConditions)
            Initialize(False)
            Dim MyCube As Cube = If(mvarHierarchy Is Nothing OrElse mvarHierarchy.Dimension Is Nothing, Nothing, mvarHierarchy.Cube)
            If MyLevel Is Nothing OrElse MyCube Is Nothing Then Exit Sub
            For Each MyLevelNode As TreeNode In tvAvailableMembers.Nodes
                If TypeOf MyLevelNode.Tag Is Level AndAlso CType(MyLevelNode.Tag, Level).UniqueName = MyLevel.UniqueName Then
                    MyLevelNode.Nodes.Clear()
                    Dim MyMembers As Members = MyCube.Members(MySearchConditions)
                    If MyMembers IsNot Nothing Then
                        For Each MyMember As Member In MyMembers
                            AddExpandableNode(MyLevelNode.Nodes, MyMember.Caption, MyMember)
                        Next
                    End If
                    MyLevelNode.Expand()
                End If
            Next
        End Sub

        Private Shared Sub AddExpandableNode(ByVal MyNodes As TreeNodeCollection, ByVal MyText As String, ByVal MyTag As Object)
            Dim MyNode As TreeNode = MyNodes.Add(MyText)
            MyNode.Tag = MyTag
            MyNode.Nodes.Add(DUMMY_NODE).Name = DUMMY_NODE
        End Sub

        ''' <summary>On first expansion a level node lists its members and a member node its children.</summary>
        Private Sub OnTreeBeforeExpand(ByVal MySender As Object, ByVal e As TreeViewCancelEventArgs) Handles tvAvailableMembers.BeforeExpand
            Dim MyNode As TreeNode = e.Node
            If MyNode Is Nothing OrElse MyNode.Tag Is Nothing Then Exit Sub
            If Not (MyNode.Nodes.Count = 1 AndAlso MyNode.Nodes(0).Text = DUMMY_NODE) Then Exit Sub
            MyNode.Nodes.Clear()
            Dim MyCube As Cube = If(mvarHierarchy Is Nothing OrElse mvarHierarchy.Dimension Is Nothing, Nothing, mvarHierarchy.Cube)
            If MyCube Is Nothing Then Exit Sub
            Dim MyMembers As Members = Nothing
            If TypeOf MyNode.Tag Is Level Then MyMembers = MyCube.Members(CType(MyNode.Tag, Level))
            If TypeOf MyNode.Tag Is Member Then MyMembers = MyCube.Members(CType(MyNode.Tag, Member))
            If MyMembers Is Nothing Then Exit Sub
            For Each MyMember As Member In MyMembers
                AddExpandableNode(MyNode.Nodes, MyMember.Caption, MyMember)
            Next
        End Sub

        Private Sub OnTreeAfterSelect(ByVal MySender As Object, ByVal e As TreeViewEventArgs) Handles tvAvailableMembers.AfterSelect
            mvarSelectedNode = e.Node
            If Not mvarIsMultiSelection Then
                ParserObjects.Clear()
                If TypeOf e.Node.Tag Is Member Then ParserObjects.Add(New ParserObject(e.Node.Tag))
            End If
        End Sub

        ''' <summary>Adds a parser object for every checked member node, at any depth.</summary>
        Private Sub AddCheckedNodes(ByVal MyNodes As TreeNodeCollection)
            For Each MyNode As TreeNode In MyNodes
                If MyNode.Checked AndAlso TypeOf MyNode.Tag Is Member Then ParserObjects.Add(New ParserObject(MyNode.Tag))
                If MyNode.Nodes.Count > 0 Then AddCheckedNodes(MyNode.Nodes)
            Next
        End Sub

        ' A dialog opened without a loader call (New, MultiSelect, ShowDialog) lists its hierarchy's
        ' levels as it loads; Initialize/Initialise callers have filled the tree already.
        Private Sub OnDialogLoad(ByVal MySender As Object, ByVal e As EventArgs) Handles Me.Load
            If tvAvailableMembers.Nodes.Count = 0 Then InitializeDialog(Me, False)
        End Sub

    End Class
End Namespace
