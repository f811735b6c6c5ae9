' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource

' Moved out of the piece: the tree builders as first written call loaders (LoadHierarchies, LoadUserHierarchies, AddHierarchyNodes,
' AddAttributeNodes, CompleteMeasureGroupNode...) and dimension members (Connection, ShowHierarchies, IsRolePlaying...) that exist nowhere
' in this program; CubeObjectsSource.Gaps.vb builds the tree from the cube's dimensions, hierarchies, levels and measures.

        Public Overridable Sub InitialiseControlState(ByVal MyMeasureGroup As MeasureGroup)
            ' Holds two ways of filling the tree. The first fills it from one measure group
            ' according to DisplayMode, showing the group's measures, the cube's named sets, the
            ' group's dimensions, or those dimensions followed by the measure group. The second
            ' fills it from the whole cube by handing a single reused cube node to Prv_Populate,
            ' and shows that node as the root only in some ObjectsMode values. Both clear the
            ' existing nodes and wrap the rebuild in BeginUpdate and EndUpdate.
            Dim nodMeasureGroup As TreeNode
            Dim nodDimension As TreeNode
            Dim nodHierarchiesServerType As OlapServerType
            Dim nodAttributesServerType As OlapServerType
            Dim mvarHasError As Boolean

            ' Disposed or disposing controls are left alone before anything touches the tree.
            If Me.IsDisposed Then Exit Sub
            If Me.Disposing Then Exit Sub

            If mvarCube Is Nothing Then Exit Sub
            If mvarCube.Dimensions Is Nothing Then Exit Sub
            ' The cube must have at least one dimension, even in modes that never read dimensions,
            ' such as NamedSets.
            mvarHasError = (mvarCube.Dimensions.Count <= 0)
            If mvarHasError Then Exit Sub

            If MyMeasureGroup Is Nothing Then Exit Sub
            If MyMeasureGroup.Dimensions Is Nothing Then Exit Sub
            ' An empty Dimensions list on the group likewise stops every mode, including
            ' MeasureGroup, which only uses measures.
            mvarHasError = (MyMeasureGroup.Dimensions.Count <= 0)
            If mvarHasError Then Exit Sub

            ' Nodes are cleared here for every mode, so a DisplayMode value with no matching case
            ' leaves an empty tree.
            Me.BeginUpdate()
            Me.Nodes.Clear()

            Select Case Me.DisplayMode
                Case DimensionDisplayMode.MeasureGroup
                    nodMeasureGroup = New TreeNode(MyMeasureGroup.Name, 79, 79)
                    nodMeasureGroup.Tag = MyMeasureGroup
                    Me.Nodes.Add(nodMeasureGroup)

                    ' Measures are loaded only when the cube connection's server type is above
                    ' zero and the group has measures. CompleteMeasureGroupNode runs on the node
                    ' either way.
                    If mvarCube.Connection.OlapServerType > 0 Then
                        If MyMeasureGroup.Measures.Count > 0 Then
                            AddMeasures(nodMeasureGroup)
                        End If
                    End If
                    CompleteMeasureGroupNode(nodMeasureGroup)

                Case DimensionDisplayMode.NamedSets
                    Me.Nodes.Clear()
                    NodeNamedSets = New TreeNode("Named Sets", 92, 92)
                    Me.Nodes.Add(NodeNamedSets)
                    ' The folder is tagged with the cube's named-set collection and filled by
                    ' LoadNamedSets; the measure group only served the guards.
                    NodeNamedSets.Tag = mvarCube.NamedSets(False)
                    LoadNamedSets(NodeNamedSets)

                Case DimensionDisplayMode.Dimensions
                    ' Dimensions here come from the measure group, not from the cube.
                    For Each mvarDimension As Dimension In MyMeasureGroup.Dimensions
                        ' ShowHierarchies and ShowAttributes are tested separately, so one
                        ' dimension can produce two nodes. The first uses image 52 for time
                        ' dimensions or 50 otherwise, and the second uses image 51.
                        If mvarDimension.ShowHierarchies Then
                            If mvarDimension.IsTimeDimension Then
                                nodDimension = New TreeNode(mvarDimension.Name, 52, 52)
                            Else
                                nodDimension = New TreeNode(mvarDimension.Name, 50, 50)
                            End If
                            nodDimension.Tag = mvarDimension
                            Me.Nodes.Add(nodDimension)

                            nodHierarchiesServerType = mvarDimension.Connection.OlapServerType
                            ' Server type 0 loads hierarchies, and any value above zero loads user
                            ' hierarchies. A negative value leaves the node without children, as
                            ' does an empty Hierarchies collection.
                            If nodHierarchiesServerType = 0 Then
                                If mvarDimension.Hierarchies.Count > 0 Then
                                    LoadHierarchies(nodDimension)
                                End If
                            ElseIf nodHierarchiesServerType > 0 Then
                                If mvarDimension.Hierarchies.Count > 0 Then
                                    LoadUserHierarchies(nodDimension)
                                End If
                            End If
                        End If

                        If mvarDimension.ShowAttributes Then
                            nodDimension = New TreeNode(mvarDimension.Name, 51, 51)
                            nodDimension.Tag = mvarDimension
                            Me.Nodes.Add(nodDimension)

                            nodAttributesServerType = mvarDimension.Connection.OlapServerType
                            ' The attribute node uses the same two loaders as the hierarchy node,
                            ' chosen the same way by server type.
                            If nodAttributesServerType = 0 Then
                                If mvarDimension.Hierarchies.Count > 0 Then
                                    LoadHierarchies(nodDimension)
                                End If
                            ElseIf nodAttributesServerType > 0 Then
                                If mvarDimension.Hierarchies.Count > 0 Then
                                    LoadUserHierarchies(nodDimension)
                                End If
                            End If
                        End If
                    Next

                Case DimensionDisplayMode.DimensionsAndMeasures
                    ' Builds the same dimension nodes as the Dimensions case, in the same order;
                    ' only the measure-group node appended afterwards differs.
                    For Each c As Dimension In MyMeasureGroup.Dimensions
                        Dim nodCubeDimension As TreeNode
                        Dim nodCubeHierarchiesServerType As OlapServerType
                        Dim nodCubeAttributesServerType As OlapServerType

                        If c.ShowHierarchies Then
                            If c.IsTimeDimension Then
                                nodCubeDimension = New TreeNode(c.Name, 52, 52)
                            Else
                                nodCubeDimension = New TreeNode(c.Name, 50, 50)
                            End If
                            nodCubeDimension.Tag = c
                            Me.Nodes.Add(nodCubeDimension)

                            nodCubeHierarchiesServerType = c.Connection.OlapServerType
                            If nodCubeHierarchiesServerType = 0 Then
                                If c.Hierarchies.Count > 0 Then
                                    LoadHierarchies(nodCubeDimension)
                                End If
                            ElseIf nodCubeHierarchiesServerType > 0 Then
                                If c.Hierarchies.Count > 0 Then
                                    LoadUserHierarchies(nodCubeDimension)
                                End If
                            End If
                        End If

                        If c.ShowAttributes Then
                            nodCubeDimension = New TreeNode(c.Name, 51, 51)
                            nodCubeDimension.Tag = c
                            Me.Nodes.Add(nodCubeDimension)

                            nodCubeAttributesServerType = c.Connection.OlapServerType
                            If nodCubeAttributesServerType = 0 Then
                                If c.Hierarchies.Count > 0 Then
                                    LoadHierarchies(nodCubeDimension)
                                End If
                            ElseIf nodCubeAttributesServerType > 0 Then
                                If c.Hierarchies.Count > 0 Then
                                    LoadUserHierarchies(nodCubeDimension)
                                End If
                            End If
                        End If
                    Next

                    Dim nodCubeMeasureGroup As TreeNode
                    ' The measure-group node goes after every dimension node and is filled exactly
                    ' as in the MeasureGroup case.
                    nodCubeMeasureGroup = New TreeNode(MyMeasureGroup.Name, 79, 79)
                    nodCubeMeasureGroup.Tag = MyMeasureGroup
                    Me.Nodes.Add(nodCubeMeasureGroup)

                    If mvarCube.Connection.OlapServerType > 0 Then
                        If MyMeasureGroup.Measures.Count > 0 Then
                            AddMeasures(nodCubeMeasureGroup)
                        End If
                    End If
                    CompleteMeasureGroupNode(nodCubeMeasureGroup)

            End Select

            Me.EndUpdate()
        End Sub

' From CubeObjectsSource.5.vb: the parameterless InitialiseControlState as first written (Prv_Populate, ObjectsMode).
    ''' <summary>
    ''' Leaves the tree unchanged in the designer or when the license has expired. The tree is
    ''' cleared only after both checks pass.
    ''' </summary>
    Public Overridable Sub InitialiseControlState()
        If Me.DesignMode Then
            Exit Sub
        End If
        If Me.LicenseExpired Then
            Exit Sub
        End If

        ' The selection is reset and the nodes are removed even when no cube is set, so a missing
        ' cube yields an empty tree.
        Me.SelectedNode = Nothing
        Me.Nodes.Clear()

        If mvarCube Is Nothing Then
            Exit Sub
        End If

        ' BeginUpdate comes after the cube check, so that exit needs no matching EndUpdate.
        Me.BeginUpdate()

#Region "Add Cubes"
        ' NodeCube is created only once and then reused. Its text and tag therefore stay those of
        ' the first cube seen until NodeCube is set to Nothing.
        If NodeCube Is Nothing Then
            NodeCube = New TreeNode(mvarCube.Name, 34, 34)
            NodeCube.Tag = mvarCube
        End If

        ' Prv_Populate runs on the cube node before the node is attached, whatever the mode.
        Prv_Populate(NodeCube)

        ' In the Dimensions, Hierarchies, Levels and Members modes the cube node is not added to
        ' the tree. Every other mode shows it as the single root added here.
        Select Case Me.ObjectsMode
            Case eObjectsMode.Dimensions, eObjectsMode.Hierarchies, eObjectsMode.Levels, eObjectsMode.Members
            Case Else
                Me.Nodes.Add(NodeCube)
        End Select
#End Region

        Me.EndUpdate()
    End Sub
End Class
End Namespace
