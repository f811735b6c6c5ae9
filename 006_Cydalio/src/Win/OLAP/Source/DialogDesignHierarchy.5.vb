' Fills the hierarchy design dialog from the bound hierarchy: the tree of available members and
' the list of already selected items. Initialize first loads the levels, then fills the tree
' either with a whole parent-child dimension or with the members of the first level, and adds
' placeholder children to members that have children. It then turns each parsed object passed in
' into a checked list item, and calculated members, calculated sets and named sets also into
' checked tree nodes. The shared flag mvarFirstPass stays True for the whole load, and
' CheckSelectedMembers and UpdateButtons run only after the tree update has ended.
Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip

    '================================================================================
    ' Initialize
    '================================================================================
    Public Sub Initialize(Optional ByVal MyParserObjects As Cydalio.OlapParser.ParserObjects = Nothing)

        ' A missing hierarchy, level collection or first level ends the call here, before
        ' BeginUpdate and Nodes.Clear, so the tree keeps its old content and is never left in
        ' update mode.
        If mvarHierarchy Is Nothing Then Return
        If mvarHierarchy.Levels Is Nothing Then Return
        If mvarHierarchy.Levels.Count <= 0 Then Return

        ' Only this first level supplies the root members in the non parent-child branch, and its
        ' MemberCount against Hierarchy.MaxMembers decides how they are fetched.
        Dim mLevel As Cydalio.Connectors.Olap.Level = mvarHierarchy.Levels(0)
        If mLevel Is Nothing Then Return

        ' This BeginUpdate is matched by the EndUpdate after all three Try blocks, which sit
        ' outside them, so an exception caught inside a block cannot skip it.
        Me.tvAvailableMembers.BeginUpdate()
        Me.tvAvailableMembers.Nodes.Clear()
        Me.tvAvailableMembers.ImageList = ImageList16
        LoadLevels()
        Me.lvSelectedMembers.SmallImageList = ImageList16

        ' The flag is raised before any node or list item is added and is cleared only after
        ' CheckSelectedMembers has run, so anything that reads it during these steps sees True.
        mvarFirstPass = True

        If mvarHierarchy.IsParentChildHierarchy Then
            ' Exceptions in this branch are caught and discarded, so the dialog opens with
            ' whatever nodes were added before the failure.
            Try
                Dim mDimension As Cydalio.Connectors.Olap.Dimension
                ' The first dimension of the cube that has any parent-child hierarchy is loaded
                ' and the loop stops there; the dimension is not compared with the one that owns
                ' mvarHierarchy.
                For Each mDimension In mvarHierarchy.Cube.Dimensions
                    If mDimension.Hierarchies.Cast(Of Cydalio.Connectors.Olap.Hierarchy)().Any(Function(h) h.IsParentChildHierarchy) Then
                        LoadDimensionMembers(mDimension)
                        ' The tree is expanded and scrolled to its first root only when loading
                        ' produced nodes, since Nodes(0) would fail on an empty tree.
                        If Me.tvAvailableMembers.Nodes.Count > 0 Then
                            Me.tvAvailableMembers.ExpandAll()
                            Me.tvAvailableMembers.Nodes(0).EnsureVisible()
                        End If
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        Else
            Try
                Dim mLevelMembers As Cydalio.Connectors.Olap.Members = Nothing
                ' Levels at or above the limit go through SelectLevelMembers instead of a full
                ' fetch; with MaxMembers 500, a level of 800 members takes that path while one of
                ' 499 is read directly.
                If mLevel.MemberCount >= mLevel.Hierarchy.MaxMembers Then
                    mLevelMembers = SelectLevelMembers(mLevel)
                Else
                    mLevelMembers = mLevel.Cube.Members(mLevel)
                End If

                ' A null or empty member collection adds no nodes, and the tree holds only what
                ' LoadLevels left in it.
                If Not mLevelMembers Is Nothing AndAlso mLevelMembers.Count > 0 Then
                    Dim mMember As Cydalio.Connectors.Olap.Member
                    For Each mMember In mLevelMembers

                        Dim mNode As System.Windows.Forms.TreeNode

                        ' A member of the top level (no parent) gets image 82. All other
                        ' members get image 84.
                        If mMember.LevelDepth = 0 Then
                            mNode = New System.Windows.Forms.TreeNode(mMember.Name, 82, 82)
                        Else
                            mNode = New System.Windows.Forms.TreeNode(mMember.Name, 84, 84)
                        End If

                        ' Each node keeps its Member in Tag, so later handlers can work from the
                        ' node back to the server object.
                        mNode.Tag = mMember
                        Me.tvAvailableMembers.Nodes.Add(mNode)

                        ' When the level has exactly one member with children, those children are
                        ' loaded now and shown expanded instead of waiting behind a placeholder.
                        If mLevelMembers.Count = 1 AndAlso mLevelMembers(0).ChildCount > 0 Then
                            'Load the children of the single member directly
                            Dim mChildCount As Integer = 1000

                            ' The limit value starts at 1000 and is replaced only when ChildCount
                            ' reports exactly 1000, through GetTrueChildCount, with a result of 0
                            ' falling back to 1000. For example, ChildCount 1000 with a true count
                            ' of 2500 gives 2500, while ChildCount 5 leaves the value at 1000.
                            If mLevelMembers(0).ChildCount = 1000 Then
                                mChildCount = mLevelMembers(0).Cube.GetTrueChildCount(mLevelMembers(0).UniqueName)
                                If mChildCount = 0 Then mChildCount = 1000
                            End If

                            ' The children are fetched only when that value is within MaxMembers;
                            ' with MaxMembers 2000, a true count of 2500 skips the fetch, and the
                            ' single node then gets neither children nor a placeholder.
                            If mChildCount <= mLevelMembers(0).Hierarchy.MaxMembers Then
                                Dim mChildMembers As Cydalio.Connectors.Olap.Members = Nothing
                                mChildMembers = mLevelMembers(0).Cube.Members(mLevelMembers(0))

                                If Not mChildMembers Is Nothing AndAlso mChildMembers.Count > 0 Then
                                    Dim mChildMember As Cydalio.Connectors.Olap.Member
                                    Dim mNodeChild As System.Windows.Forms.TreeNode
                                    For Each mChildMember In mChildMembers
                                        ' The image of each child node follows the depth of its
                                        ' parent member mMember, not the depth of the child
                                        ' itself.
                                        If mMember.LevelDepth = 0 Then
                                            mNodeChild = New System.Windows.Forms.TreeNode(mChildMember.Name, 82, 82)
                                        Else
                                            mNodeChild = New System.Windows.Forms.TreeNode(mChildMember.Name, 84, 84)
                                        End If
                                        mNodeChild.Tag = mChildMember
                                        mNode.Nodes.Add(mNodeChild)
                                        ' A child that has children of its own gets one
                                        ' placeholder node, so the tree shows an expand marker for
                                        ' it without fetching its members.
                                        If mChildMember.ChildCount > 0 Then mNodeChild.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))
                                    Next
                                End If
                            End If

                            ' The node is expanded only if children were actually added, which
                            ' also covers a fetch that returned nothing.
                            If mNode.Nodes.Count > 0 Then mNode.Expand()
                        Else
                            ' With several root members, none is expanded; each one that has
                            ' children gets only the placeholder node.
                            If mMember.ChildCount > 0 Then mNode.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End If


        Try
            ' Parsed objects rebuild the selection, and their order in MyParserObjects becomes the
            ' order of the list items.
            If Not MyParserObjects Is Nothing AndAlso MyParserObjects.Count > 0 Then
                Dim mParserObject As Cydalio.OlapParser.ParserObject

                For Each mParserObject In MyParserObjects

                    If Not mParserObject.ServerObject Is Nothing Then
                        ' Each case compares the exact runtime type with Is, so an object of a
                        ' derived type matches none of the cases and is skipped.
                        Select Case True
                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                                ' A hierarchy is not stored as it is: it is wrapped in a new
                                ' CVMember, and the list item's Tag holds that wrapper.
                                Dim mHierarchy As Cydalio.Connectors.Olap.Hierarchy = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.Hierarchy)
                                Dim mItemHierarchy As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                Dim mCVMember As Cydalio.Connectors.Olap.CVMember = New Cydalio.Connectors.Olap.CVMember(mHierarchy)
                                mItemHierarchy.ImageIndex = 58
                                mItemHierarchy.Text = mHierarchy.Name
                                mItemHierarchy.Tag = mCVMember
                                mItemHierarchy.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemHierarchy)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                                Dim mItemLevel As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemLevel.ImageIndex = 58
                                mItemLevel.Text = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.Level).Name
                                ' The level object itself goes into Tag, so later code reading the
                                ' list gets a Level here rather than a wrapper.
                                mItemLevel.Tag = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.Level)
                                mItemLevel.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemLevel)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                                Dim mItemMember As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemMember.ImageIndex = 82
                                mItemMember.Text = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.Member).Name
                                mItemMember.Tag = mParserObject.ServerObject
                                mItemMember.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemMember)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Olap.Data.PivotMember)
                                Dim mItemPivot As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemPivot.ImageIndex = 82
                                mItemPivot.Text = CType(mParserObject.ServerObject, Cydalio.Olap.Data.PivotMember).Caption
                                mItemPivot.Tag = mParserObject.ServerObject
                                mItemPivot.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemPivot)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                                Dim mItemMeasure As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemMeasure.ImageIndex = 77
                                mItemMeasure.Text = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.Measure).Name
                                mItemMeasure.Tag = mParserObject.ServerObject
                                mItemMeasure.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemMeasure)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.CVMember)
                                Dim mItemMethod As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemMethod.ImageIndex = 84
                                mItemMethod.Text = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.CVMember).Caption
                                mItemMethod.Tag = mParserObject.ServerObject
                                mItemMethod.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemMethod)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.CVRangeMember)
                                Dim mItemRange As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemRange.ImageIndex = 89
                                mItemRange.Text = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.CVRangeMember).Caption
                                mItemRange.Tag = mParserObject.ServerObject
                                mItemRange.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemRange)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.CVTimeMember)
                                Dim mItemTime As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemTime.ImageIndex = 84
                                mItemTime.Text = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.CVTimeMember).Caption
                                mItemTime.Tag = mParserObject.ServerObject
                                mItemTime.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemTime)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                                Dim mItemCalcMember As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemCalcMember.ImageIndex = 84
                                mItemCalcMember.Text = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.CalculatedMember).Name
                                mItemCalcMember.Tag = mParserObject.ServerObject
                                mItemCalcMember.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemCalcMember)
                                ' Calculated members also get a checked root node in the tree,
                                ' because they do not come from the level fetch above; calculated
                                ' sets and named sets below are handled the same way.
                                Dim mNodeCalcMember As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.CalculatedMember).Name, 84, 84)
                                mNodeCalcMember.Tag = mParserObject.ServerObject
                                mNodeCalcMember.Checked = True
                                Me.tvAvailableMembers.Nodes.Add(mNodeCalcMember)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                                Dim mItemCalcSet As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemCalcSet.ImageIndex = 90
                                mItemCalcSet.Text = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.CalculatedSet).Name
                                mItemCalcSet.Tag = mParserObject.ServerObject
                                mItemCalcSet.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemCalcSet)
                                Dim mNodeCalcSet As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.CalculatedSet).Name, 90, 90)
                                mNodeCalcSet.Tag = mParserObject.ServerObject
                                mNodeCalcSet.Checked = True
                                Me.tvAvailableMembers.Nodes.Add(mNodeCalcSet)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)
                                Dim mItemNamedSet As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemNamedSet.ImageIndex = 90
                                mItemNamedSet.Text = CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.NamedSet).Name
                                mItemNamedSet.Tag = mParserObject.ServerObject
                                mItemNamedSet.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemNamedSet)
                                Dim mNodeNamedSet As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(CType(mParserObject.ServerObject, Cydalio.Connectors.Olap.NamedSet).Name, 90, 90)
                                mNodeNamedSet.Tag = mParserObject.ServerObject
                                mNodeNamedSet.Checked = True
                                Me.tvAvailableMembers.Nodes.Add(mNodeNamedSet)

                            Case mParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.CVMdxMember)
                                Dim mItemMDX As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                                mItemMDX.ImageIndex = 90
                                ' An MDX member has no name or caption read here, so every such
                                ' item shows the fixed text "MDX".
                                mItemMDX.Text = "MDX"
                                mItemMDX.Tag = mParserObject.ServerObject
                                mItemMDX.Checked = True
                                Me.lvSelectedMembers.Items.Add(mItemMDX)

                        End Select
                    End If
                Next mParserObject
            End If
        Catch ex As Exception
        End Try

        ' Ending the update here lets the tree redraw once with all root, child, placeholder and
        ' calculated nodes.
        Me.tvAvailableMembers.EndUpdate()

        ' CheckSelectedMembers runs only for hierarchies that are not parent-child, and only after
        ' both the tree and the list are filled, since it needs both to be complete.
        If Not mvarHierarchy.IsParentChildHierarchy Then
            CheckSelectedMembers()
        End If

        ' The flag is cleared before UpdateButtons, so the buttons are set up from the finished
        ' list and tree rather than from a load still in progress.
        mvarFirstPass = False
        UpdateButtons()
    End Sub

End Class
End Namespace
