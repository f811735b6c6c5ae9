' Fills the dialog's tree with measure groups and their measures, taken from the levels of a
' dimension's first hierarchy. Both AddMeasureGroups overloads walk each level and add one node
' per group, drawn from two sources: the level's MeasureGroups and GetMeasureGroups(False).
' AddMeasures then reads the group back from the node's Tag. One overload adds nodes under
' NodeMeasureGroups; the other adds them under a node whose Tag holds a Dimension. AddMeasures
' labels the cube's default measure and pre-checks measures already present in Hierarchy,
' recording their unique names in mvarCPMembers.
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
    Partial Public Class DialogDesignHierarchy
        Inherits C1.Win.C1Ribbon.C1RibbonForm

        ''' <summary>
        ''' Adds group nodes directly under NodeMeasureGroups and does nothing for a dimension that
        ''' is not visible.
        ''' </summary>
        Private Sub AddMeasureGroups(ByVal MyDimension As Dimension)
            Dim MyLevel As Levels
            Dim MyMeasureGroup As MeasureGroup
            Dim MyNode As TreeNode

            If Not MyDimension.IsVisible Then Exit Sub
            ' Only the levels of Hierarchies(0) are read, so the dimension must have at least one
            ' hierarchy.
            MyLevel = CType(MyDimension.Hierarchies(0).Levels, Levels)
            If MyLevel IsNot Nothing AndAlso MyLevel.Count > 0 Then
                For Each MyLevel1 As Level In MyLevel
                    Dim MyMeasureGroups As MeasureGroups = CType(MyLevel1.MeasureGroups, MeasureGroups)
                    If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then
                        For Each MyMeasureGroup In MyMeasureGroups
                            MyNode = New TreeNode(MyMeasureGroup.Caption, 79, 79)
                            ' The Tag must be set before AddMeasures runs, because AddMeasures
                            ' casts ParentNode.Tag to MeasureGroup.
                            MyNode.Tag = MyMeasureGroup
                            NodeMeasureGroups.Nodes.Add(MyNode)
                            ' Dimension subnodes come only from this first collection, only for
                            ' non-SAS servers, and only when the group lists at least one
                            ' dimension.
                            If mvarHierarchy.Cube.Catalog.ServerType <> OlapServerType.SAS Then
                                If MyMeasureGroup.Dimensions IsNot Nothing AndAlso MyMeasureGroup.Dimensions.Count > 0 Then
                                    AddDimensions(MyNode)
                                End If
                            End If
                            AddMeasures(MyNode)
                        Next
                    End If
                    ' Groups from GetMeasureGroups(False) get measure nodes but no dimension
                    ' subnodes, whatever the server type.
                    MyMeasureGroups = CType(MyLevel1.GetMeasureGroups(False), MeasureGroups)
                    If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then
                        For Each MyMeasureGroup In MyMeasureGroups
                            MyNode = New TreeNode(MyMeasureGroup.Caption, 79, 79)
                            MyNode.Tag = MyMeasureGroup
                            NodeMeasureGroups.Nodes.Add(MyNode)
                            AddMeasures(MyNode)
                        Next
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Does the same walk as the Dimension overload, but reads the dimension from
        ''' ParentNode.Tag, which must hold a Dimension, and nests the new groups under that node.
        ''' </summary>
        Private Sub AddMeasureGroups(ByVal ParentNode As TreeNode)
            Dim MyDimension As Dimension
            Dim MyLevel As Levels
            Dim MyMeasureGroup As MeasureGroup
            Dim MyNode As TreeNode

            MyDimension = CType(ParentNode.Tag, Dimension)
            If Not MyDimension.IsVisible Then Exit Sub
            MyLevel = CType(MyDimension.Hierarchies(0).Levels, Levels)
            If MyLevel IsNot Nothing AndAlso MyLevel.Count > 0 Then
                For Each MyLevel1 As Level In MyLevel
                    Dim MyMeasureGroups As MeasureGroups = CType(MyLevel1.MeasureGroups, MeasureGroups)
                    If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then
                        For Each MyMeasureGroup In MyMeasureGroups
                            MyNode = New TreeNode(MyMeasureGroup.Caption, 79, 79)
                            MyNode.Tag = MyMeasureGroup
                            ParentNode.Nodes.Add(MyNode)
                            If mvarHierarchy.Cube.Catalog.ServerType <> OlapServerType.SAS Then
                                If MyMeasureGroup.Dimensions IsNot Nothing AndAlso MyMeasureGroup.Dimensions.Count > 0 Then
                                    AddDimensions(MyNode)
                                End If
                            End If
                            AddMeasures(MyNode)
                        Next
                    End If
                    MyMeasureGroups = CType(MyLevel1.GetMeasureGroups(False), MeasureGroups)
                    If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then
                        For Each MyMeasureGroup In MyMeasureGroups
                            MyNode = New TreeNode(MyMeasureGroup.Caption, 79, 79)
                            MyNode.Tag = MyMeasureGroup
                            ParentNode.Nodes.Add(MyNode)
                            AddMeasures(MyNode)
                        Next
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Adds one node per measure of the group held in ParentNode.Tag, choosing the measure
        ''' collection by server type and by whether the group has dimensions.
        ''' </summary>
        Private Sub AddMeasures(ByVal ParentNode As TreeNode)
            Dim strValue As String
            Dim MyMeasure As Measure
            Dim MyMeasureGroup As MeasureGroup
            Dim MyNode As TreeNode
            Dim MyMeasures As Measures
            Dim MyDimensionNode As TreeNode

            ' strValue stays empty when the cube has no measures hierarchy or no default member,
            ' so no node gets the Default label.
            strValue = ""
            MyMeasureGroup = CType(ParentNode.Tag, MeasureGroup)
            If MyMeasureGroup.Cube.MeasuresHierarchy IsNot Nothing AndAlso MyMeasureGroup.Cube.MeasuresHierarchy.DefaultMember IsNot Nothing Then
                strValue = CStr(MyMeasureGroup.Cube.MeasuresHierarchy.DefaultMember.UniqueName)
            End If

            If MyMeasureGroup.Measures(False) IsNot Nothing AndAlso MyMeasureGroup.Measures(False).Count > 0 Then
                ' The Measures property is used only when the server type is above zero and the
                ' group has at least one dimension; every other case falls back to
                ' Measures(False).
                If mvarHierarchy.Cube.Catalog.ServerType > 0 Then
                    If MyMeasureGroup.Dimensions IsNot Nothing Then
                        If MyMeasureGroup.Dimensions.Count > 0 Then
                            MyMeasures = CType(MyMeasureGroup.Measures, Measures)
                        Else
                            MyMeasures = CType(MyMeasureGroup.Measures(False), Measures)
                        End If
                    Else
                        MyMeasures = CType(MyMeasureGroup.Measures(False), Measures)
                    End If
                Else
                    MyMeasures = CType(MyMeasureGroup.Measures(False), Measures)
                End If

                For Each MyMeasure In MyMeasures
                    ' A measure with an empty Expression gets image 77; any other measure gets 78.
                    If MyMeasure.Expression = "" Then
                        MyNode = New TreeNode(MyMeasure.Caption, 77, 77)
                    Else
                        MyNode = New TreeNode(MyMeasure.Caption, 78, 78)
                    End If
                    ' For example, if the default member's unique name equals this measure's, a
                    ' caption of Sales is shown as "Sales ( Default )".
                    If strValue <> "" AndAlso MyMeasure.UniqueName.Equals(strValue) Then
                        MyDimensionNode = MyNode
                        MyDimensionNode.Text &= " ( Default )"
                    End If
                    ' A measure is pre-checked only when Hierarchy has members and GetItemSearch
                    ' finds the measure's unique name among them; that name is also added to
                    ' mvarCPMembers.
                    If Me.Hierarchy IsNot Nothing AndAlso Me.Hierarchy.Members.Count > 0 Then
                        If Me.Hierarchy.Members.GetItemSearch(MyMeasure.UniqueName) IsNot Nothing Then
                            MyNode.Checked = True
                            mvarCPMembers.Add(MyMeasure.UniqueName)
                        End If
                    End If
                    ' The Tag keeps the Measure itself, so other code can recover it from the
                    ' node.
                    MyNode.Tag = MyMeasure
                    ParentNode.Nodes.Add(MyNode)
                Next
            End If
        End Sub

    End Class
End Namespace
