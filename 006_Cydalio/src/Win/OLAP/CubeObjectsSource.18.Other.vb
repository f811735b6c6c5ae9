' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.18.vb: OnMenuRefresh as written for another OLAP model (Cube/Dimension.Connector, MeasureGroup.GroupType,
' MeasureGroupEnum.Kpis) and other folder loaders (LoadHierarchyFolderNodes, LoadMeasureFolderNodes); CubeObjectsSource.Gaps.vb
' writes it plainly (the pending menus of .22/.23 and 011's DimOlapReport call it).

    Protected Overridable Sub OnMenuRefresh(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ' Refresh always acts on the selected node. With no selection, or a node without a Tag,
        ' there is nothing to refresh, so the tree is left unchanged.
        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub

        'Begin performing refresh
        '------------------------
        Select Case True
            ' Each case compares the exact runtime type of the Tag using Is. The first matching
            ' case runs, and a Tag whose type is a subclass of a listed type matches no case, so
            ' nothing happens for it.
            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Dimension)
                Dim mvarDimension As Cydalio.Connectors.Olap.Dimension
                Dim mvarServerType As Cydalio.Connectors.Olap.OlapServerType

                mvarDimension = CType(Me.SelectedNode.Tag, Cydalio.Connectors.Olap.Dimension)

                ' Children are cleared and rebuilt only when the dimension's Refresh returns True.
                ' If it returns False, the existing subtree stays exactly as it was.
                If mvarDimension.Refresh() Then
                    Me.SelectedNode.Nodes.Clear()

                    ' The server type picks the loader. SSAS loads hierarchy nodes directly, any
                    ' enum value above SSAS loads hierarchy folder nodes, and values below SSAS
                    ' add no children. Both loaders are skipped when the dimension has no
                    ' hierarchies.
                    mvarServerType = mvarDimension.Connector.ServerType

                    If mvarServerType = Cydalio.Connectors.Olap.OlapServerType.SSAS Then
                        If mvarDimension.Hierarchies.Count > 0 Then
                            Me.LoadHierarchyNodes(Me.SelectedNode)
                        End If
                    ElseIf mvarServerType > Cydalio.Connectors.Olap.OlapServerType.SSAS Then
                        If mvarDimension.Hierarchies.Count > 0 Then
                            Me.LoadHierarchyFolderNodes(Me.SelectedNode)
                        End If
                    End If

                    ' The node is expanded only when a loader actually added children, so a
                    ' dimension with nothing under it stays collapsed.
                    If Me.SelectedNode.Nodes.Count > 0 Then
                        Me.SelectedNode.Expand()
                    End If
                End If

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                Dim mvarHierarchy As Cydalio.Connectors.Olap.Hierarchy

                mvarHierarchy = CType(Me.SelectedNode.Tag, Cydalio.Connectors.Olap.Hierarchy)

                ' For a hierarchy, only the object itself is refreshed. Its tree children are not
                ' cleared or rebuilt here.
                If Not mvarHierarchy.Refresh() Then Exit Sub

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                ' The real children are discarded and replaced by a single placeholder node, so
                ' the level still shows an expand glyph. Collapsing it hides the placeholder from
                ' view.
                Me.SelectedNode.Nodes.Clear()
                Me.SelectedNode.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))
                Me.SelectedNode.Collapse()

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                ' A member is handled exactly like a level: one placeholder child, then collapse.
                Me.SelectedNode.Nodes.Clear()
                Me.SelectedNode.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))
                Me.SelectedNode.Collapse()

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMembers)
                Dim mvarCalculatedMembers As Cydalio.Connectors.Olap.CalculatedMembers
                Dim mvarMembers As Cydalio.Connectors.Olap.CalculatedMembers
                Dim mvarHierarchy As Cydalio.Connectors.Olap.Hierarchy
                Dim mvarNode As System.Windows.Forms.TreeNode

                ' A calculated members folder is rebuilt from its owning hierarchy's list. The
                ' list is fetched with CalculatedMembers(True), and one child is added per member,
                ' using image 84 for both the normal and the selected state. Each child's Tag
                ' holds the member object.
                Me.SelectedNode.Nodes.Clear()

                mvarCalculatedMembers = CType(Me.SelectedNode.Tag, Cydalio.Connectors.Olap.CalculatedMembers)
                mvarHierarchy = CType(mvarCalculatedMembers.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
                mvarMembers = mvarHierarchy.CalculatedMembers(True)

                For Each cm As Cydalio.Connectors.Olap.CalculatedMember In mvarMembers
                    mvarNode = New System.Windows.Forms.TreeNode(cm.Name, 84, 84)
                    mvarNode.Tag = cm
                    Me.SelectedNode.Nodes.Add(mvarNode)
                Next

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSets)
                Dim mvarCalculatedSets As Cydalio.Connectors.Olap.CalculatedSets
                Dim mvarSets As Cydalio.Connectors.Olap.CalculatedSets
                Dim mvarHierarchy As Cydalio.Connectors.Olap.Hierarchy
                Dim mvarNode As System.Windows.Forms.TreeNode

                ' A calculated sets folder is rebuilt the same way from CalculatedSets(True),
                ' using image 90.
                Me.SelectedNode.Nodes.Clear()

                mvarCalculatedSets = CType(Me.SelectedNode.Tag, Cydalio.Connectors.Olap.CalculatedSets)
                mvarHierarchy = CType(mvarCalculatedSets.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
                mvarSets = mvarHierarchy.CalculatedSets(True)

                For Each cs As Cydalio.Connectors.Olap.CalculatedSet In mvarSets
                    mvarNode = New System.Windows.Forms.TreeNode(cs.Name, 90, 90)
                    mvarNode.Tag = cs
                    Me.SelectedNode.Nodes.Add(mvarNode)
                Next

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                Dim mvarParentNode As System.Windows.Forms.TreeNode
                Dim mvarCalculatedMembers As Cydalio.Connectors.Olap.CalculatedMembers
                Dim mvarMembers As Cydalio.Connectors.Olap.CalculatedMembers
                Dim mvarHierarchy As Cydalio.Connectors.Olap.Hierarchy
                Dim mvarNode As System.Windows.Forms.TreeNode

                ' A single calculated member refreshes its parent folder instead of itself. The
                ' parent must exist and carry a CalculatedMembers Tag; otherwise the method
                ' returns. Clearing the parent also removes the selected node, and a new node
                ' object takes its place.
                If Me.SelectedNode.Parent Is Nothing Then Exit Sub
                If Me.SelectedNode.Parent.Tag Is Nothing Then Exit Sub
                If Me.SelectedNode.Parent.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.CalculatedMembers) Then Exit Sub

                mvarParentNode = Me.SelectedNode.Parent
                mvarParentNode.Nodes.Clear()

                mvarCalculatedMembers = CType(mvarParentNode.Tag, Cydalio.Connectors.Olap.CalculatedMembers)
                mvarHierarchy = CType(mvarCalculatedMembers.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
                mvarMembers = mvarHierarchy.CalculatedMembers(True)

                For Each cm As Cydalio.Connectors.Olap.CalculatedMember In mvarMembers
                    mvarNode = New System.Windows.Forms.TreeNode(cm.Name, 84, 84)
                    mvarNode.Tag = cm
                    mvarParentNode.Nodes.Add(mvarNode)
                Next

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                Dim mvarParentNode As System.Windows.Forms.TreeNode
                Dim mvarCalculatedSets As Cydalio.Connectors.Olap.CalculatedSets
                Dim mvarSets As Cydalio.Connectors.Olap.CalculatedSets
                Dim mvarHierarchy As Cydalio.Connectors.Olap.Hierarchy
                Dim mvarNode As System.Windows.Forms.TreeNode

                ' This is the same parent-folder rebuild for a calculated set. The parent's Tag
                ' must be exactly CalculatedSets.
                If Me.SelectedNode.Parent Is Nothing Then Exit Sub
                If Me.SelectedNode.Parent.Tag Is Nothing Then Exit Sub
                If Me.SelectedNode.Parent.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.CalculatedSets) Then Exit Sub

                mvarParentNode = Me.SelectedNode.Parent
                mvarParentNode.Nodes.Clear()

                mvarCalculatedSets = CType(mvarParentNode.Tag, Cydalio.Connectors.Olap.CalculatedSets)
                mvarHierarchy = CType(mvarCalculatedSets.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
                mvarSets = mvarHierarchy.CalculatedSets(True)

                For Each cs As Cydalio.Connectors.Olap.CalculatedSet In mvarSets
                    mvarNode = New System.Windows.Forms.TreeNode(cs.Name, 90, 90)
                    mvarNode.Tag = cs
                    mvarParentNode.Nodes.Add(mvarNode)
                Next

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroup)
                Dim mvarMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup
                Dim mvarMeasures As Cydalio.Connectors.Olap.Measures

                mvarMeasureGroup = CType(Me.SelectedNode.Tag, Cydalio.Connectors.Olap.MeasureGroup)
                ' The measures are fetched with Measures(True) before the children are cleared.
                mvarMeasures = mvarMeasureGroup.Measures(True)

                Me.SelectedNode.Nodes.Clear()

                ' A KPI group loads measure nodes only. For a server type above SSAS, folder nodes
                ' are loaded first, but only when there are measures, and measure nodes follow.
                ' Any other group loads measure nodes only.
                If mvarMeasureGroup.GroupType = Cydalio.Connectors.Olap.MeasureGroupEnum.Kpis Then
                    Me.LoadMeasureNodes(Me.SelectedNode)
                ElseIf mvarCube.Connector.ServerType > Cydalio.Connectors.Olap.OlapServerType.SSAS Then
                    If mvarMeasureGroup.Measures.Count > 0 Then
                        Me.LoadMeasureFolderNodes(Me.SelectedNode)
                    End If
                    Me.LoadMeasureNodes(Me.SelectedNode)
                Else
                    Me.LoadMeasureNodes(Me.SelectedNode)
                End If

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.NamedSetGroups)
                ' The named set groups node is cleared and its group children are reloaded.
                Me.SelectedNode.Nodes.Clear()
                Me.LoadNamedSetGroupNodes(Me.SelectedNode)

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.NamedSetGroup)
                Dim mvarSetGroup As Cydalio.Connectors.Olap.NamedSetGroup
                Dim mvarNamedSets As Cydalio.Connectors.Olap.NamedSets

                mvarSetGroup = CType(Me.SelectedNode.Tag, Cydalio.Connectors.Olap.NamedSetGroup)
                ' NamedSets(True) is called on the group before its children are cleared and the
                ' set nodes are reloaded.
                mvarNamedSets = mvarSetGroup.NamedSets(True)

                Me.SelectedNode.Nodes.Clear()
                Me.LoadNamedSetNodes(Me.SelectedNode)

        End Select

    End Sub

End Class
End Namespace
