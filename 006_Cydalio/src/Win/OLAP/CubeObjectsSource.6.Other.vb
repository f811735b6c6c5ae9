' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of the piece: the tree builders as first written call loaders (LoadHierarchies, LoadUserHierarchies, AddHierarchyNodes,
' AddAttributeNodes, CompleteMeasureGroupNode...) and dimension members (Connection, ShowHierarchies, IsRolePlaying...) that exist nowhere
' in this program; CubeObjectsSource.Gaps.vb builds the tree from the cube's dimensions, hierarchies, levels and measures.

    Public Overridable Sub InitialiseControlState(ByVal MyMeasureGroups As Cydalio.Connectors.Olap.MeasureGroups)
        '*******************************
        Dim nodeDimension As TreeNode
        ' Rebuilds the tree from the cube held in mvarCube in three passes. The first adds a node
        ' for each regular or role-playing dimension, the second adds the measures dimensions, and
        ' the third adds the KPI and named-set folders. Every dimension node is tagged with its
        ' Dimension, and its children come from helpers chosen by the connection's server type.
        ' BeginUpdate and EndUpdate bracket the rebuild, and every early exit comes before
        ' BeginUpdate.
        Dim serverType As OlapServerType
        '*******************************

        If Me.DesignMode Then Exit Sub
        If Me.IsDisposed Then Exit Sub
        If Me.mvarCube Is Nothing Then Exit Sub
        If Me.mvarCube.Dimensions Is Nothing Then Exit Sub
        ' A cube with zero dimensions leaves the existing nodes untouched, because the clear comes
        ' after these checks.
        If Me.mvarCube.Dimensions.Count <= 0 Then Exit Sub

        Call Me.BeginUpdate()
        Call Me.Nodes.Clear()

        ' Dimensions is cast to List(Of Dimension), so a Dimensions object of any other run-time
        ' type makes the cast fail.
        For Each aCubeDim As Cydalio.Connectors.Olap.Dimension In CType(Me.mvarCube.Dimensions, List(Of Connectors.Olap.Dimension))
            ' Regular dimensions get image 52 when they are time dimensions and 50 otherwise.
            If aCubeDim.IsRegularDimension Then
                If aCubeDim.IsTimeDimension Then
                    nodeDimension = New TreeNode(CStr(aCubeDim.Name), 52, 52)
                Else
                    nodeDimension = New TreeNode(CStr(aCubeDim.Name), 50, 50)
                End If
                nodeDimension.Tag = aCubeDim
                Call Me.Nodes.Add(nodeDimension)
                serverType = aCubeDim.Connection.ServerType
                ' AnalysisServices dimensions load hierarchy nodes, and any other server type
                ' whose numeric value is above zero loads attribute nodes. Any remaining value, or
                ' an empty Hierarchies collection, leaves the dimension node without children.
                If serverType = OlapServerType.AnalysisServices Then
                    If aCubeDim.Hierarchies.Count > 0 Then
                        Call Me.AddHierarchyNodes(nodeDimension)
                    End If
                ElseIf CInt(serverType) > 0 Then
                    If aCubeDim.Hierarchies.Count > 0 Then
                        Call Me.AddAttributeNodes(nodeDimension)
                    End If
                End If
            End If

            ' This test is separate from the regular-dimension test, so a dimension that is both
            ' regular and role-playing gets two top-level nodes, the second with image 51.
            If aCubeDim.IsRolePlaying Then
                nodeDimension = New TreeNode(CStr(aCubeDim.Name), 51, 51)
                nodeDimension.Tag = aCubeDim
                Call Me.Nodes.Add(nodeDimension)
                serverType = aCubeDim.Connection.ServerType
                If serverType = OlapServerType.AnalysisServices Then
                    If aCubeDim.Hierarchies.Count > 0 Then
                        Call Me.AddHierarchyNodes(nodeDimension)
                    End If
                ElseIf CInt(serverType) > 0 Then
                    If aCubeDim.Hierarchies.Count > 0 Then
                        Call Me.AddAttributeNodes(nodeDimension)
                    End If
                End If
            End If
        Next

        ' measures
        For Each aCubeDim As Cydalio.Connectors.Olap.Dimension In CType(Me.mvarCube.Dimensions, List(Of Connectors.Olap.Dimension))
            ' Measures dimensions come after every other dimension node. Outside AnalysisServices
            ' their children are measure-group nodes, and the node opens expanded when it has any
            ' children.
            If aCubeDim.IsMeasures Then
                nodeDimension = New TreeNode(CStr(aCubeDim.Name), 46, 46)
                nodeDimension.Tag = aCubeDim
                Call Me.Nodes.Add(nodeDimension)
                serverType = aCubeDim.Connection.ServerType
                If serverType = OlapServerType.AnalysisServices Then
                    If aCubeDim.Hierarchies.Count > 0 Then
                        Call Me.AddHierarchyNodes(nodeDimension)
                    End If
                ElseIf CInt(serverType) > 0 Then
                    If aCubeDim.Hierarchies.Count > 0 Then
                        Call Me.AddMeasureGroupNodes(nodeDimension)
                    End If
                End If
                If nodeDimension.Nodes.Count > 0 Then
                    Call nodeDimension.Expand()
                End If
            End If
        Next

        ' named sets, KPIs*******************
        If CInt(Me.mvarCube.Connection.ServerType) > 0 Then
            ' The KPI folder is added only when the cube's own server type is above zero, while
            ' the Named Sets folder is always added. Each folder is tagged with the cube's
            ' matching collection before its helper fills it.
            NodeKPIs = New TreeNode("KPIs", 59, 59)
            Call Me.Nodes.Add(NodeKPIs)
            NodeKPIs.Tag = Me.mvarCube.KPIs
            Call Me.AddKPIsNodes(NodeKPIs)
        End If

        NodeNamedSets = New TreeNode("Named Sets", 92, 92)
        Call Me.Nodes.Add(NodeNamedSets)
        NodeNamedSets.Tag = Me.mvarCube.NamedSets(False)
        Call Me.AddNamedSetsNode(NodeNamedSets)

        Call Me.EndUpdate()
    End Sub

End Class
End Namespace
