' Builds the hierarchy part of an OLAP cube tree, where each node carries its OLAP object in Tag
' and the methods read that Tag back to decide what to add beneath it. AddHierarchies picks one of
' three layouts for a dimension node: plain hierarchy nodes, hierarchy-group folders, or levels
' placed straight under the dimension. Both the plain and the grouped layouts create a tagged
' hierarchy node and pass it to AddHierarchy, which adds levels, a named-set hook and optional
' folders for cached members, calculated members and calculated sets. InitialiseHierarchy builds
' the root nodes when the control shows one hierarchy, either as its whole dimension or according
' to DisplayDepth.
#If LICENSED Then
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource
        Inherits TreeView
        Implements IColorSchema, ISuperToolTip, ILicense

#Region " Methods "

#Region " Protected "



        ''' <summary>
        ''' The node's Tag must hold a Dimension and nothing here guards it, so a Nothing node, a
        ''' Nothing Tag (CType gives Nothing, then IsMultiHierarchy is read) or a Tag of another
        ''' type throws to the caller, unlike the guarded AddHierarchy and AddHierarchyGroups.
        ''' </summary>
        Protected Overridable Sub AddHierarchies(ByVal MyDimensionNode As TreeNode)
            'Add the hierarchies

            Dim MyDimension As Dimension
            Dim MyHeirarchy As Hierarchy
            Dim MyHeirarchyNode As TreeNode
            Dim MyCachedMembersNode As TreeNode
            Dim MyCalculatedMembersNode As TreeNode
            Dim MyCalculatedSetsNode As TreeNode

            MyDimension = CType(MyDimensionNode.Tag, Dimension)

            ' The tests run in order, so a multi-hierarchy dimension never reaches the group
            ' layout even if it also has groups; only a dimension with neither gets its levels and
            ' folders directly under the dimension node.
            If MyDimension.IsMultiHierarchy Then

                For Each MyHeirarchy In MyDimension.Hierarchies

                    'Add the hierarchy tree node
                    MyHeirarchyNode = New TreeNode(MyHeirarchy.Name, 58, 58)

                    ' The caption replaces the name only when it is non-empty and differs by
                    ' ordinal comparison; in VB a Nothing caption equals "" and is skipped. For
                    ' example Name "Calendar" with Caption "Fiscal Calendar" shows "Fiscal
                    ' Calendar", while Caption "Calendar" keeps the name.
                    If MyHeirarchy.Caption <> "" AndAlso Not String.Equals(MyHeirarchy.Caption, MyHeirarchy.Name) Then
                        MyHeirarchyNode.Text = MyHeirarchy.Caption
                    End If

                    MyHeirarchyNode.Tag = MyHeirarchy

                    MyDimensionNode.Nodes.Add(MyHeirarchyNode)

                    ' The node is tagged and attached before AddHierarchy runs, because
                    ' AddHierarchy reads the Hierarchy back from Tag and returns without adding
                    ' anything if the Tag is missing.
                    Me.AddHierarchy(MyHeirarchyNode)

                Next

            ElseIf MyDimension.HasHierarchyGroups Then

                'Add Hierarchy groups if any
                Me.AddHierarchyGroups(MyDimensionNode)

            Else

                'Add its levels 
                Me.AddLevels(MyDimensionNode, True)

                ' In this branch the three folders get no placeholder child, unlike in
                ' AddHierarchy, so the TreeView draws no expand glyph for them.
                If Me.ShowCachedMembers Then
                    MyCachedMembersNode = New TreeNode("Cached Members", 83, 83)
                    MyDimensionNode.Nodes.Add(MyCachedMembersNode)
                End If

                If Me.ShowCalculatedMembers Then
                    MyCalculatedMembersNode = New TreeNode("Calculated Members", 86, 86)
                    MyDimensionNode.Nodes.Add(MyCalculatedMembersNode)
                End If

                If Me.ShowCalculatedSets Then
                    MyCalculatedSetsNode = New TreeNode("Calculated Sets", 92, 92)
                    MyDimensionNode.Nodes.Add(MyCalculatedSetsNode)
                End If

            End If

        End Sub

        Protected Overridable Sub AddHierarchy(ByVal MyHierarchyNode As TreeNode)
            'Add the Hierarchy itself
            Dim MyHierarchy As Hierarchy
            Dim MyCachedMembersNode As TreeNode
            Dim MyCalculatedMembersNode As TreeNode
            Dim MyCalculatedSetsNode As TreeNode

            ' The three guards (no node, no Tag, Tag not a Hierarchy) each leave the node
            ' untouched rather than throwing.
            If MyHierarchyNode Is Nothing Then
                Exit Sub
            End If

            If MyHierarchyNode.Tag Is Nothing Then
                Exit Sub
            End If

            MyHierarchy = TryCast(MyHierarchyNode.Tag, Hierarchy)

            If MyHierarchy Is Nothing Then
                Exit Sub
            End If

            'Add its levels 
            Me.AddLevels(MyHierarchyNode, True)

            ' The overridable hook runs after the levels, so any named-set nodes a subclass adds
            ' come after the levels and before the folders.
            Me.AddHierarchyNamedSetGroup(MyHierarchyNode, MyHierarchy)

            If Me.ShowCachedMembers Then
                MyCachedMembersNode = New TreeNode("Cached Members", 83, 83)
                MyHierarchyNode.Nodes.Add(MyCachedMembersNode)
            End If

            If Me.ShowCalculatedMembers Then
                'Add the calculated members folder
                MyCalculatedMembersNode = New TreeNode("Calculated Members", 86, 86)
                ' A placeholder child makes the TreeView draw an expand glyph for the folder
                ' before any real contents exist.
                MyCalculatedMembersNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                MyHierarchyNode.Nodes.Add(MyCalculatedMembersNode)
            End If

            If Me.ShowCalculatedSets Then
                'Add the calculated sets folder
                MyCalculatedSetsNode = New TreeNode("Calculated Sets", 92, 92)
                MyCalculatedSetsNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                MyHierarchyNode.Nodes.Add(MyCalculatedSetsNode)
            End If

        End Sub

        ''' <summary>
        ''' Returns silently when the node or Tag is missing or not a Dimension, and any exception
        ''' inside the Try is swallowed, which can leave the dimension node only partly filled.
        ''' </summary>
        Protected Overridable Sub AddHierarchyGroups(ByVal MyDimensionNode As TreeNode)
            'Add the Heirarchy groups if any

            Dim MyDimension As Dimension
            Dim MyHeirarchy As Hierarchy
            Dim MyHierarchyGroup As HierarchyGroup
            Dim MyHeirarchyGroupNode As TreeNode
            Dim MyHeirarchyNode As TreeNode

            If MyDimensionNode Is Nothing Then
                Exit Sub
            End If

            If MyDimensionNode.Tag Is Nothing Then
                Exit Sub
            End If

            MyDimension = TryCast(MyDimensionNode.Tag, Dimension)

            If MyDimension Is Nothing Then
                Exit Sub
            End If

            Try

                ' A Nothing or empty group list skips straight to the ungrouped hierarchies below.
                If Not (MyDimension.HierarchyGroups Is Nothing) AndAlso MyDimension.HierarchyGroups.Count > 0 Then

                    For Each MyHierarchyGroup In MyDimension.HierarchyGroups

                        'Add the hierarchy group tree node
                        MyHeirarchyGroupNode = New TreeNode(MyHierarchyGroup.Name, 9, 9)

                        MyHeirarchyGroupNode.Tag = MyHierarchyGroup

                        MyDimensionNode.Nodes.Add(MyHeirarchyGroupNode)

                        If Not (MyHierarchyGroup.Hierarchies Is Nothing) AndAlso MyHierarchyGroup.Hierarchies.Count > 0 Then

                            For Each MyHeirarchy In MyHierarchyGroup.Hierarchies

                                ' A hierarchy is listed under a group only when its GroupName
                                ' equals the group's Name under a case-sensitive ordinal
                                ' comparison, so one whose name differs is not shown in that
                                ' group.
                                If String.Equals(MyHeirarchy.GroupName, MyHierarchyGroup.Name) Then

                                    'Add the hierarchy tree node
                                    MyHeirarchyNode = Nothing

                                    ' The origin picks the image index, used for both the normal
                                    ' and the selected image: user 57, attribute 55, parent-child
                                    ' 56. Any other origin leaves the node Nothing and the
                                    ' hierarchy is skipped.
                                    Select Case MyHeirarchy.Origin
                                        Case HierarchyOriginEnum.UserHierarchy
                                            MyHeirarchyNode = New TreeNode(MyHeirarchy.Name, 57, 57)
                                        Case HierarchyOriginEnum.AttributeHierarchy
                                            MyHeirarchyNode = New TreeNode(MyHeirarchy.Name, 55, 55)
                                        Case HierarchyOriginEnum.ParentChildHierarchy
                                            MyHeirarchyNode = New TreeNode(MyHeirarchy.Name, 56, 56)
                                    End Select

                                    If Not MyHeirarchyNode Is Nothing Then

                                        If MyHeirarchy.Caption <> "" AndAlso Not String.Equals(MyHeirarchy.Caption, MyHeirarchy.Name) Then
                                            MyHeirarchyNode.Text = MyHeirarchy.Caption
                                        End If

                                        MyHeirarchyNode.Tag = MyHeirarchy

                                        MyHeirarchyGroupNode.Nodes.Add(MyHeirarchyNode)

                                        Me.AddHierarchy(MyHeirarchyNode)

                                    End If

                                End If

                            Next

                        End If

                    Next

                End If

                ' Ungrouped hierarchies are appended after all group folders. They are chosen by a
                ' Nothing HierarchyGroup reference, not by GroupName, and the Hierarchies
                ' collection is not null-checked, so a failure here ends quietly in the Catch.
                For Each MyHeirarchy In MyDimension.Hierarchies

                    'Only the hierarchies outside any group
                    If MyHeirarchy.HierarchyGroup Is Nothing Then

                        'Add the hierarchy tree node
                        MyHeirarchyNode = Nothing

                        Select Case MyHeirarchy.Origin
                            Case HierarchyOriginEnum.UserHierarchy
                                MyHeirarchyNode = New TreeNode(MyHeirarchy.Name, 57, 57)
                            Case HierarchyOriginEnum.AttributeHierarchy
                                MyHeirarchyNode = New TreeNode(MyHeirarchy.Name, 55, 55)
                            Case HierarchyOriginEnum.ParentChildHierarchy
                                MyHeirarchyNode = New TreeNode(MyHeirarchy.Name, 56, 56)
                        End Select

                        If Not MyHeirarchyNode Is Nothing Then

                            If MyHeirarchy.Caption <> "" AndAlso Not String.Equals(MyHeirarchy.Caption, MyHeirarchy.Name) Then
                                MyHeirarchyNode.Text = MyHeirarchy.Caption
                            End If

                            MyHeirarchyNode.Tag = MyHeirarchy

                            MyDimensionNode.Nodes.Add(MyHeirarchyNode)

                            Me.AddHierarchy(MyHeirarchyNode)

                        End If

                    End If

                Next

            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' When MyHierarchy is Nothing, its IsDefault check throws. Every branch adds at root level
        ''' through Me.Nodes.
        ''' </summary>
        Protected Overridable Sub InitialiseHierarchy(ByVal MyHierarchy As Hierarchy)

            Dim MyDimensionNode As TreeNode
            Dim MyTreeNode As TreeNode

            If MyHierarchy.IsDefault Then

                'Add the dimension tree node with its hierarchy groups
                MyDimensionNode = New TreeNode(MyHierarchy.ParentDimension.Name, 77, 77)
                MyDimensionNode.Tag = MyHierarchy.ParentDimension

                ' The groups are filled before the node joins the tree, and Expand is called only
                ' when something was added, so an empty dimension stays collapsed.
                Me.AddHierarchyGroups(MyDimensionNode)
                Me.Nodes.Add(MyDimensionNode)

                If MyDimensionNode.Nodes.Count > 0 Then
                    MyDimensionNode.Expand()
                End If

            Else

                ' LevelsOnly and LevelsAndMembers build the same tagged node and differ only in
                ' the flag passed to AddLevels. MembersOnly creates no hierarchy node here and
                ' passes the hierarchy itself to AddMembers. Any other DisplayDepth value adds
                ' nothing.
                Select Case Me.DisplayDepth
                    Case DimensionDisplayDepth.LevelsOnly
                        MyTreeNode = New TreeNode(MyHierarchy.Name, 58, 58)
                        MyTreeNode.Tag = MyHierarchy
                        Me.AddLevels(MyTreeNode, False)
                        Me.Nodes.Add(MyTreeNode)
                    Case DimensionDisplayDepth.MembersOnly
                        Me.AddMembers(MyHierarchy)
                    Case DimensionDisplayDepth.LevelsAndMembers
                        MyTreeNode = New TreeNode(MyHierarchy.Name, 58, 58)
                        MyTreeNode.Tag = MyHierarchy
                        Me.AddLevels(MyTreeNode, True)
                        Me.Nodes.Add(MyTreeNode)
                End Select

            End If

        End Sub

        ''' <summary>
        ''' The base does nothing. A subclass can override it to add nodes under ParentNode; both
        ''' arguments are ByRef, so an override could also replace the caller's references.
        ''' </summary>
        Protected Overridable Sub AddHierarchyNamedSetGroup(ByRef ParentNode As TreeNode, ByRef MyHeirarchy As Hierarchy)

        End Sub

#End Region

#End Region
    End Class
End Namespace
#End If
