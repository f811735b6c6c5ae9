' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.DBServer
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1InputPanel

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSourceFunctions.vb: members that nothing reaches (no caller, handler or override in the built code),
' written against another object model (names that exist nowhere in this program).

        Protected Overridable Sub AddDimensions(ByVal MyCubeNode As System.Windows.Forms.TreeNode)
            ' Dimension nodes are placed by mvarDisplayMode: under MyCubeNode in the Grouped,
            ' Standard and Time modes, and straight in the tree's root collection in the others.
            ' Under each dimension, the type of its own server decides the children. eDefault
            ' gives levels (AddLevels), a higher type gives hierarchies (AddHierarchies), or
            ' measures (AddMeasures) for a measure dimension, and a lower type gives none.
            Dim strDimension As Cydalio.Connectors.Olap.Dimension
            Dim Node As System.Windows.Forms.TreeNode
            Dim DimServerType As OlapServerType

            ' A missing or empty dimension collection returns before any mode runs. Even the
            ' NamedSets mode then shows no named sets, and the grouping node fields keep their
            ' earlier values.
            If mvarCube.Dimensions Is Nothing Then Exit Sub
            If mvarCube.Dimensions.Count <= 0 Then Exit Sub

            Select Case mvarDisplayMode
                Case DimensionDisplayMode.Grouped
                    ' Grouped mode makes five grouping nodes, each with image 9, but attaches only
                    ' four at once. The KPIs node joins only when the cube's server type is not
                    ' eDefault. Unlike the Measures, Facts and Flat modes' test of above eDefault,
                    ' this test also admits a type below it.
                    NodeStandardDimensions = New TreeNode("Standard Dimensions", 9, 9)
                    NodeTimeDimensions = New TreeNode("Time Dimensions", 9, 9)
                    NodeMeasureDimension = New TreeNode("Measure Dimensions", 9, 9)
                    NodeNamedSets = New TreeNode("Named Sets", 9, 9)
                    NodeKPIs = New TreeNode("KPIs", 9, 9)

                    MyCubeNode.Nodes.Add(NodeStandardDimensions)
                    MyCubeNode.Nodes.Add(NodeTimeDimensions)
                    MyCubeNode.Nodes.Add(NodeMeasureDimension)
                    MyCubeNode.Nodes.Add(NodeNamedSets)

                    If mvarCube.Server.ServerType <> OlapServerType.eDefault Then
                        MyCubeNode.Nodes.Add(NodeKPIs)
                        NodeKPIs.Tag = mvarCube.KPIs
                        AddKPIs(NodeKPIs)
                    End If

                    ' The cube node and the four attached grouping nodes are expanded before the
                    ' dimensions are added below them.
                    MyCubeNode.Expand()
                    NodeStandardDimensions.Expand()
                    NodeTimeDimensions.Expand()
                    NodeMeasureDimension.Expand()
                    NodeNamedSets.Expand()

                    ' All three dimension groups tag the whole Dimensions collection, not the
                    ' subset each shows; the split happens only in the loop below.
                    NodeStandardDimensions.Tag = mvarCube.Dimensions
                    NodeTimeDimensions.Tag = mvarCube.Dimensions
                    NodeMeasureDimension.Tag = mvarCube.Dimensions
                    NodeNamedSets.Tag = mvarCube.NamedSets(False)

                    ' The standard, time and measure tests are separate Ifs. A dimension for which
                    ' more than one is true gets a node in each matching group, each node tagged
                    ' with the same dimension.
                    For Each strDimension In mvarCube.Dimensions
                        If strDimension.IsStandardDimension Then
                            ' Standard dimensions take image 52 when parent-child and 50
                            ' otherwise; time dimensions take 51 and measure dimensions 46 in
                            ' every mode here.
                            If strDimension.IsParentChild Then
                                Node = New TreeNode(strDimension.Name, 52, 52)
                            Else
                                Node = New TreeNode(strDimension.Name, 50, 50)
                            End If
                            Node.Tag = strDimension
                            NodeStandardDimensions.Nodes.Add(Node)
                            ' The server type is read from each dimension's own server rather than
                            ' the cube's. Children are added only when the dimension has at least
                            ' one level; a dimension with none still gets its node, left empty.
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddHierarchies(Node)
                            End If
                        End If

                        If strDimension.IsTimeDimension Then
                            Node = New TreeNode(strDimension.Name, 51, 51)
                            Node.Tag = strDimension
                            NodeTimeDimensions.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddHierarchies(Node)
                            End If
                        End If

                        If strDimension.IsMeasureDimension Then
                            Node = New TreeNode(strDimension.Name, 46, 46)
                            Node.Tag = strDimension
                            NodeMeasureDimension.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                ' A measure dimension on a non-default server lists measures
                                ' instead of hierarchies, still only when its Levels count is
                                ' above zero.
                                If strDimension.Levels.Count > 0 Then AddMeasures(Node)
                            End If
                        End If
                    Next

                    ' Named sets are filled once all dimensions are placed, into the node tagged
                    ' above with NamedSets(False).
                    AddNamedSets(NodeNamedSets)

                ' Standard mode places only standard dimensions, under the cube node, and alone
                ' among the modes shows a caption. A non-empty Caption that differs from Name
                ' replaces the text: Name "DimCustomer" with Caption "Customer" shows "Customer",
                ' while an empty Caption or one equal to Name keeps the name.
                Case DimensionDisplayMode.Standard
                    For Each strDimension In mvarCube.Dimensions
                        If strDimension.IsStandardDimension Then
                            If strDimension.IsParentChild Then
                                Node = New TreeNode(strDimension.Name, 52, 52)
                            Else
                                Node = New TreeNode(strDimension.Name, 50, 50)
                            End If
                            Node.Tag = strDimension
                            If strDimension.Caption <> "" AndAlso Not strDimension.Name.Equals(strDimension.Caption) Then
                                Node.Text = strDimension.Caption
                            End If
                            MyCubeNode.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddHierarchies(Node)
                            End If
                        End If
                    Next

                ' Time mode places only time dimensions under the cube node and leaves the
                ' grouping node fields untouched.
                Case DimensionDisplayMode.Time
                    For Each strDimension In mvarCube.Dimensions
                        If strDimension.IsTimeDimension Then
                            Node = New TreeNode(strDimension.Name, 51, 51)
                            Node.Tag = strDimension
                            MyCubeNode.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddHierarchies(Node)
                            End If
                        End If
                    Next

                ' The root collection is cleared here, so the measure dimensions replace
                ' everything at the root, MyCubeNode included if it had been added to the tree.
                Case DimensionDisplayMode.Measures
                    Me.Nodes.Clear()
                    For Each strDimension In mvarCube.Dimensions
                        If strDimension.IsMeasureDimension Then
                            Node = New TreeNode(strDimension.Name, 46, 46)
                            Node.Tag = strDimension
                            Me.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddMeasures(Node)
                            End If
                            ' Only a measure dimension that received children is expanded; an
                            ' empty one stays collapsed.
                            If Node.Nodes.Count > 0 Then Node.Expand()
                        End If
                    Next

                    ' The KPIs node, image 59, is added only when the cube's server type is above
                    ' eDefault, and it is tagged with the cube's KPIs before AddKPIs fills it.
                    If mvarCube.Server.ServerType > OlapServerType.eDefault Then
                        NodeKPIs = New TreeNode("KPIs", 59, 59)
                        Me.Nodes.Add(NodeKPIs)
                        NodeKPIs.Tag = mvarCube.KPIs
                        AddKPIs(NodeKPIs)
                    End If

                ' NamedSets mode leaves the root holding only the Named Sets node, image 92,
                ' tagged with NamedSets(False) before AddNamedSets fills it.
                Case DimensionDisplayMode.NamedSets
                    Me.Nodes.Clear()
                    NodeNamedSets = New TreeNode("Named Sets", 92, 92)
                    Me.Nodes.Add(NodeNamedSets)
                    NodeNamedSets.Tag = mvarCube.NamedSets(False)
                    AddNamedSets(NodeNamedSets)

                ' Dimensions mode puts standard and time dimensions at the root in collection
                ' order, with no measure dimensions, KPIs or named sets.
                Case DimensionDisplayMode.Dimensions
                    Me.Nodes.Clear()
                    For Each strDimension In mvarCube.Dimensions
                        If strDimension.IsStandardDimension Then
                            If strDimension.IsParentChild Then
                                Node = New TreeNode(strDimension.Name, 52, 52)
                            Else
                                Node = New TreeNode(strDimension.Name, 50, 50)
                            End If
                            Node.Tag = strDimension
                            Me.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddHierarchies(Node)
                            End If
                        End If

                        If strDimension.IsTimeDimension Then
                            Node = New TreeNode(strDimension.Name, 51, 51)
                            Node.Tag = strDimension
                            Me.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddHierarchies(Node)
                            End If
                        End If
                    Next

                ' Facts mode matches the Measures mode step for step, except that its KPIs node
                ' takes image 9 rather than 59.
                Case DimensionDisplayMode.Facts
                    Me.Nodes.Clear()
                    For Each strDimension In mvarCube.Dimensions
                        If strDimension.IsMeasureDimension Then
                            Node = New TreeNode(strDimension.Name, 46, 46)
                            Node.Tag = strDimension
                            Me.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddMeasures(Node)
                            End If
                            If Node.Nodes.Count > 0 Then Node.Expand()
                        End If
                    Next

                    If mvarCube.Server.ServerType > OlapServerType.eDefault Then
                        NodeKPIs = New TreeNode("KPIs", 9, 9)
                        Me.Nodes.Add(NodeKPIs)
                        NodeKPIs.Tag = mvarCube.KPIs
                        AddKPIs(NodeKPIs)
                    End If

                ' Flat mode puts everything at the root: standard and time dimensions first, then
                ' the measure dimensions, then the KPIs node when the server type is above
                ' eDefault, and the Named Sets node last.
                Case DimensionDisplayMode.Flat
                    Me.Nodes.Clear()
                    For Each strDimension In mvarCube.Dimensions
                        If strDimension.IsStandardDimension Then
                            If strDimension.IsParentChild Then
                                Node = New TreeNode(strDimension.Name, 52, 52)
                            Else
                                Node = New TreeNode(strDimension.Name, 50, 50)
                            End If
                            Node.Tag = strDimension
                            Me.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddHierarchies(Node)
                            End If
                        End If

                        If strDimension.IsTimeDimension Then
                            Node = New TreeNode(strDimension.Name, 51, 51)
                            Node.Tag = strDimension
                            Me.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddHierarchies(Node)
                            End If
                        End If
                    Next

                    ' This second pass keeps measure dimensions after all standard and time ones,
                    ' whatever their place in the collection. For the order Measures, Customer,
                    ' Time, the root reads Customer, Time, Measures.
                    For Each strDimension In mvarCube.Dimensions
                        If strDimension.IsMeasureDimension Then
                            Node = New TreeNode(strDimension.Name, 46, 46)
                            Node.Tag = strDimension
                            Me.Nodes.Add(Node)
                            DimServerType = strDimension.Server.ServerType
                            If DimServerType = OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddLevels(Node)
                            ElseIf DimServerType > OlapServerType.eDefault Then
                                If strDimension.Levels.Count > 0 Then AddMeasures(Node)
                            End If
                            If Node.Nodes.Count > 0 Then Node.Expand()
                        End If
                    Next

                    If mvarCube.Server.ServerType > OlapServerType.eDefault Then
                        NodeKPIs = New TreeNode("KPIs", 59, 59)
                        Me.Nodes.Add(NodeKPIs)
                        NodeKPIs.Tag = mvarCube.KPIs
                        AddKPIs(NodeKPIs)
                    End If

                    ' Named sets come last, in a node with image 92 tagged with NamedSets(False)
                    ' before AddNamedSets fills it.
                    NodeNamedSets = New TreeNode("Named Sets", 92, 92)
                    Me.Nodes.Add(NodeNamedSets)
                    NodeNamedSets.Tag = mvarCube.NamedSets(False)
                    AddNamedSets(NodeNamedSets)
            End Select
        End Sub
End Class
End Namespace
