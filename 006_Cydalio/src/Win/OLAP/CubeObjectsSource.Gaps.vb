Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
    ' Members of CubeObjectsSource that its pieces use and that no file holds: written from
    ' their callers.
    Partial Public Class CubeObjectsSource

        ''' <summary>Raised after the edit menus' dialog was confirmed (CubeObjectsSource.3).</summary>
        Public Event ActionNode As EventHandler

        ' The popup menu is emptied before it is filled for the clicked object, its add-to items made if missing and
        ' hidden (PrepareContextMenu).
        Protected Sub ClearPopupMenu()
            Me.PrepareContextMenu()
        End Sub

        ' An item the menu offers is shown, enabled or not.
        Protected Sub MakeEnabled(ByVal MyItem As ToolStripItem, ByVal MyEnabled As Boolean)
            MyItem.Visible = True
            MyItem.Enabled = MyEnabled
        End Sub


        ' The tree shows nothing while the hosting form grants no licence.
        Protected ReadOnly Property LicenseExpired As Boolean
            Get
                Return Me.License = Cydalio.Common.Constants.LicenseEnum.None
            End Get
        End Property


        ' Shows a dimension's unique name as its node's tooltip (set by the display mode).
        Public Property ShowDimensionUniqueNameAsTooltip As Boolean

        ''' <summary>
        ''' The cube: a cube node holding what the display mode names, its dimensions (each with its
        ''' hierarchies and levels), its measures or its named sets; any other mode shows dimensions and
        ''' measures. The tree stays empty without a cube or a licence.
        ''' </summary>
        Public Overridable Sub InitialiseControlState()
            If Me.DesignMode Then Exit Sub
            Me.SelectedNode = Nothing
            Me.Nodes.Clear()
            If mvarCube Is Nothing OrElse Me.LicenseExpired Then Exit Sub
            Me.BeginUpdate()
            NodeCube = New TreeNode(mvarCube.Name, 34, 34)
            NodeCube.Tag = mvarCube
            Select Case Me.DisplayMode
                Case DimensionDisplayMode.Measures, DimensionDisplayMode.MeasuresAndKPIs
                Case DimensionDisplayMode.NamedSets
                    NodeNamedSets = New TreeNode("Named Sets", 92, 92)
                    LoadNamedSetNodes(NodeNamedSets)
                    NodeCube.Nodes.Add(NodeNamedSets)
                Case Else
                    For Each MyDimension As Dimension In mvarCube.Dimensions
                        If Not MyDimension.IsMeasureDimension Then NodeCube.Nodes.Add(NewDimensionNode(MyDimension))
                    Next
            End Select
            If Me.DisplayMode <> DimensionDisplayMode.Dimensions AndAlso Me.DisplayMode <> DimensionDisplayMode.NamedSets Then
                Dim MyMeasuresNode As New TreeNode("Measures", 46, 46)
                LoadMeasureNodes(MyMeasuresNode)
                NodeCube.Nodes.Add(MyMeasuresNode)
            End If
            Me.Nodes.Add(NodeCube)
            Me.EndUpdate()
        End Sub

        ''' <summary>
        ''' One measure group: its measures in the measure modes, the cube's named sets in the
        ''' named set mode, else the dimensions it is used with.
        ''' </summary>
        Public Overridable Sub InitialiseControlState(ByVal MyMeasureGroup As MeasureGroup)
            If Me.IsDisposed OrElse mvarCube Is Nothing OrElse MyMeasureGroup Is Nothing Then Exit Sub
            Me.BeginUpdate()
            Me.Nodes.Clear()
            Select Case Me.DisplayMode
                Case DimensionDisplayMode.Measures, DimensionDisplayMode.MeasuresAndKPIs
                    Dim MyGroupNode As New TreeNode(MyMeasureGroup.Name, 79, 79)
                    MyGroupNode.Tag = MyMeasureGroup
                    LoadMeasureNodes(MyGroupNode)
                    Me.Nodes.Add(MyGroupNode)
                Case DimensionDisplayMode.NamedSets
                    NodeNamedSets = New TreeNode("Named Sets", 92, 92)
                    LoadNamedSetNodes(NodeNamedSets)
                    Me.Nodes.Add(NodeNamedSets)
                Case Else
                    If MyMeasureGroup.Dimensions IsNot Nothing Then
                        For Each MyDimension As Dimension In MyMeasureGroup.Dimensions
                            Me.Nodes.Add(NewDimensionNode(MyDimension))
                        Next
                    End If
            End Select
            Me.EndUpdate()
        End Sub

        ''' <summary>
        ''' Several measure groups: a node for each, holding its measures.
        ''' </summary>
        Public Overridable Sub InitialiseControlState(ByVal MyMeasureGroups As Cydalio.Connectors.Olap.MeasureGroups)
            If Me.DesignMode OrElse Me.IsDisposed OrElse MyMeasureGroups Is Nothing Then Exit Sub
            Me.BeginUpdate()
            Me.Nodes.Clear()
            For Each MyMeasureGroup As MeasureGroup In MyMeasureGroups
                Dim MyGroupNode As New TreeNode(MyMeasureGroup.Name, 79, 79)
                MyGroupNode.Tag = MyMeasureGroup
                LoadMeasureNodes(MyGroupNode)
                Me.Nodes.Add(MyGroupNode)
            Next
            Me.EndUpdate()
        End Sub

        Private Function NewDimensionNode(ByVal MyDimension As Dimension) As TreeNode
            Dim MyImage As Integer = If(MyDimension.IsTimeDimension, 52, 50)
            Dim MyNode As New TreeNode(MyDimension.Name, MyImage, MyImage)
            MyNode.Tag = MyDimension
            If ShowDimensionUniqueNameAsTooltip Then MyNode.ToolTipText = MyDimension.UniqueName
            LoadHierarchyNodes(MyNode)
            Return MyNode
        End Function

        ''' <summary>
        ''' The hierarchies of the node's dimension, each holding its levels.
        ''' </summary>
        Protected Sub LoadHierarchyNodes(ByVal MyNode As TreeNode)
            If MyNode Is Nothing OrElse Not TypeOf MyNode.Tag Is Dimension Then Exit Sub
            MyNode.Nodes.Clear()
            For Each MyHierarchy As Hierarchy In CType(MyNode.Tag, Dimension).Hierarchies
                Dim MyHierarchyNode As New TreeNode(MyHierarchy.Name, 57, 57)
                MyHierarchyNode.Tag = MyHierarchy
                For Each MyLevel As Level In MyHierarchy.Levels
                    Dim MyLevelNode As New TreeNode(MyLevel.Name, 58, 58)
                    MyLevelNode.Tag = MyLevel
                    If Me.DisplayDepth = DimensionDisplayDepth.LevelsAndMembers Then MyLevelNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    MyHierarchyNode.Nodes.Add(MyLevelNode)
                Next
                MyNode.Nodes.Add(MyHierarchyNode)
            Next
        End Sub

        ''' <summary>
        ''' The measures of the node's measure group, or of the cube when the node holds none;
        ''' calculated measures take their own image.
        ''' </summary>
        Protected Sub LoadMeasureNodes(ByVal MyNode As TreeNode)
            If MyNode Is Nothing OrElse mvarCube Is Nothing Then Exit Sub
            Dim MyMeasures As Measures = If(TypeOf MyNode.Tag Is MeasureGroup, CType(MyNode.Tag, MeasureGroup).Measures, mvarCube.Measures)
            MyNode.Nodes.Clear()
            If MyMeasures Is Nothing Then Exit Sub
            For Each MyMeasure As Measure In MyMeasures
                Dim MyImage As Integer = If(String.IsNullOrEmpty(MyMeasure.Expression), 77, 78)
                Dim MyMeasureNode As New TreeNode(MyMeasure.ToString(), MyImage, MyImage)
                MyMeasureNode.Tag = MyMeasure
                MyNode.Nodes.Add(MyMeasureNode)
            Next
        End Sub

        ''' <summary>
        ''' The cube's named sets: the server's, and the user's own as the local object store holds them now (read again).
        ''' </summary>
        Protected Sub LoadNamedSetNodes(ByVal MyNode As TreeNode)
            If MyNode Is Nothing OrElse mvarCube Is Nothing Then Exit Sub
            MyNode.Nodes.Clear()
            ' NamedSets lists the server's named sets once they are loaded, which asking for their groups does.
            If mvarCube.ServerNamedSetGroups Is Nothing Then Exit Sub
            MyNode.Tag = mvarCube.NamedSets(True)
            For Each MyNamedSet As NamedSet In CType(MyNode.Tag, NamedSets)
                Dim MySetNode As New TreeNode(MyNamedSet.ToString(), 92, 92)
                MySetNode.Tag = MyNamedSet
                MyNode.Nodes.Add(MySetNode)
            Next
        End Sub

        ''' <summary>
        ''' What the constructor sets up before its own settings: the popup menu the context menus
        ''' fill, shown on the tree, and the tree's own events (a node that opened on nothing real
        ''' closes again; leaving the tree and releasing the mouse go to their handlers).
        ''' </summary>
        Private Sub InitializeComponent()
            Me.PopupMenu = New ContextMenuStrip()
            Me.ContextMenuStrip = Me.PopupMenu
            AddHandler Me.BeforeExpand, AddressOf OnDimensionSourceBeforeExpand
            AddHandler Me.AfterExpand, AddressOf OnDimensionSourceAfterExpand
            AddHandler Me.Leave, AddressOf OnDimensionSourceLeave
            AddHandler Me.MouseUp, AddressOf OnDimensionSourceMouseUp
        End Sub

        ''' <summary>
        ''' The members of a level too large to list whole: the member search dialog opens on the
        ''' level, and the members it finds come back (Nothing when it is cancelled). The status bar
        ''' shows busy while it runs.
        ''' </summary>
        Protected Overridable Function SelectLevelMembers(ByRef MyStartLevel As Level) As Members
            Using MySearch As New Cydalio.Win.OLAP.Source.DialogSearchMembersComplex(MyStartLevel, Me.ColorSchema)
                OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextWait, Nothing)
                MySearch.ShowDialog(Me)
                OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextNormal, Nothing)
                If Not MySearch.DialogOk Then Return Nothing
                Return MySearch.Members
            End Using
        End Function

        ''' <summary>
        ''' The Refresh menu (and the create, edit and delete menus after a change): the tree is
        ''' built again from the cube, and the node that was selected is selected again when it is
        ''' still there (found by its text along the same path).
        ''' </summary>
        Protected Overridable Sub OnMenuRefresh(ByVal MySender As System.Object, ByVal e As System.EventArgs)
            Dim MyPath As String = If(Me.SelectedNode Is Nothing, Nothing, Me.SelectedNode.FullPath)
            Me.Cursor = Cursors.WaitCursor
            Try
                RefreshCube()
                If Not String.IsNullOrEmpty(MyPath) Then
                    Dim MyNodes As TreeNodeCollection = Me.Nodes
                    Dim MyNode As TreeNode = Nothing
                    For Each MyText As String In MyPath.Split(New String() {Me.PathSeparator}, StringSplitOptions.None)
                        MyNode = MyNodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) n.Text = MyText)
                        If MyNode Is Nothing Then Exit For
                        MyNodes = MyNode.Nodes
                    Next
                    If MyNode IsNot Nothing Then Me.SelectedNode = MyNode
                End If
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End Sub

        ''' <summary>Rebuilds the tree from the cube the control now holds (empty without one).</summary>
        Public Sub RefreshCube()
            InitialiseControlState()
        End Sub

        ''' <summary>
        ''' A level opened for the first time (OnDimensionSourceBeforeExpand) shows its members, each member with children
        ''' able to open in turn (OnAddChildMembers).
        ''' </summary>
        Protected Sub OnAddLevelMembers(ByVal MyNode As TreeNode)
            AddMemberNodes(MyNode, mvarCube.Members(CType(MyNode.Tag, Level)))
        End Sub

        Protected Sub OnAddChildMembers(ByVal MyNode As TreeNode)
            AddMemberNodes(MyNode, mvarCube.Members(CType(MyNode.Tag, Member)))
        End Sub

        Private Sub AddMemberNodes(ByVal MyNode As TreeNode, ByVal MyMembers As Members)
            If MyMembers Is Nothing Then Exit Sub
            For Each MyMember As Member In MyMembers
                Dim MyMemberNode As New TreeNode(MyMember.Caption, 82, 82)
                MyMemberNode.Tag = MyMember
                If MyMember.ChildCount > 0 Then MyMemberNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                MyNode.Nodes.Add(MyMemberNode)
            Next
        End Sub

    End Class
End Namespace
