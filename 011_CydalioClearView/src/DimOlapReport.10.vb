' Handles clicks on the cube objects tree's context menu. The clicked menu item's Tag holds the
' OLAP object the menu was built for, and the handler branches on that object's exact runtime
' type. Each branch opens a modal dialog to create a measure group, calculated member, calculated
' set, measure, named set group or named set. Every dialog is disposed in a Finally block, and its
' result is kept only when DialogOk is set. The new object is then shown either by adding a
' TreeNode under SelectedNode, once that node's Tag type is checked, or by calling OnMenuRefresh
' to rebuild the tree.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP

Partial Public Class DimOlapReport
    Inherits CubeObjectsSource

#Region "Context Menu"

    Protected Overrides Sub OnMenuCreate(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim ContextMenu As ToolStripMenuItem

        Dim SelectedHierarchy As Hierarchy
        Dim NewMeasureGroup As MeasureGroup
        Dim DialogMeasureGroup As Source.DialogMeasureGroup
        Dim MeasureGroupItem As TreeNode

        Dim OlapCalculatedMember As CalculatedMember
        Dim OlapCalculatedMembers As CalculatedMembers
        Dim OlapHierarchy As Hierarchy
        Dim DialogCalculatedMember As Source.DialogPivotCalculatedMember

        Dim OlapCalculatedSet As CalculatedSet
        Dim OlapCalculatedSets As CalculatedSets
        Dim OlapHierarchy2 As Hierarchy
        Dim FormCalculatedSet As Source.FormCalculatedSet

        Dim MeasureCalculatedMember As CalculatedMember
        Dim OlapMeasureGroup As MeasureGroup
        Dim DialogMeasureMember As Source.DialogPivotCalculatedMember
        Dim OlapMeasure As Measure
        Dim CalculatedMeasure As Measure
        Dim MeasureItem As TreeNode

        Dim OlapCube As Cube
        Dim OlapNamedSetGroup As NamedSetGroup
        Dim DialogNamedSetGroup As Source.DialogNamedSetGroup
        Dim NamedSetGroupItem As TreeNode

        Dim OlapNamedSet As NamedSet
        Dim TargetNamedSetGroup As NamedSetGroup
        Dim DialogNamedSet As Source.FormNamedSet

        If MySender Is Nothing Then Exit Sub

        ' The check uses the exact type, so a class derived from ToolStripMenuItem is ignored
        ' rather than handled.
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub

        ContextMenu = CType(MySender, ToolStripMenuItem)

        If ContextMenu Is Nothing Then Exit Sub

        If ContextMenu.Tag Is Nothing Then Exit Sub

        ' Select Case True runs the first branch whose test is True. Every test compares exact
        ' types, so a Tag whose type derives from one of these classes matches no branch and
        ' nothing happens.
        Select Case True

            Case ContextMenu.Tag.GetType Is GetType(Hierarchy)

                SelectedHierarchy = CType(ContextMenu.Tag, Hierarchy)

                ' Only the measure hierarchy offers a new measure group. A click on any other
                ' hierarchy does nothing.
                If SelectedHierarchy.IsMeasureHierarchy Then

                    NewMeasureGroup = Nothing

                    ' The dialog is given the hierarchy's first level, so it relies on the measure
                    ' hierarchy having at least one level.
                    DialogMeasureGroup = New Source.DialogMeasureGroup(SelectedHierarchy.Levels(0), ColorSchema)

                    Try
                        DialogMeasureGroup.ShowDialog(Me)
                        If DialogMeasureGroup.DialogOk Then NewMeasureGroup = DialogMeasureGroup.MeasureGroup
                    Finally
                        If DialogMeasureGroup IsNot Nothing Then DialogMeasureGroup.Dispose()
                    End Try

                    If NewMeasureGroup IsNot Nothing Then

                        ' The new node goes under SelectedNode, not under the object from the menu
                        ' Tag. These guards check that the selected node still holds a Hierarchy.
                        ' If any guard fails, the dialog's result is dropped without a node being
                        ' added.
                        If SelectedNode Is Nothing Then Exit Sub
                        If SelectedNode.Tag Is Nothing Then Exit Sub
                        If SelectedNode.Tag.GetType IsNot GetType(Hierarchy) Then Exit Sub

                        SelectedHierarchy = CType(SelectedNode.Tag, Hierarchy)

                        If SelectedHierarchy.IsMeasureHierarchy Then

                            ' Image index 79 is used for both the normal and selected image of a
                            ' measure group node.
                            MeasureGroupItem = New TreeNode(NewMeasureGroup.Name, 79, 79)
                            MeasureGroupItem.Tag = NewMeasureGroup
                            SelectedNode.Nodes.Add(MeasureGroupItem)

                        End If

                    End If

                End If

            Case ContextMenu.Tag.GetType Is GetType(CalculatedMembers)

                OlapCalculatedMembers = CType(ContextMenu.Tag, CalculatedMembers)
                OlapHierarchy = OlapCalculatedMembers.Hierarchy
                OlapCalculatedMember = Nothing

                ' A collection with no owning hierarchy exits before any dialog is created, so
                ' there is nothing to dispose.
                If OlapHierarchy Is Nothing Then Exit Sub

                DialogCalculatedMember = New Source.DialogPivotCalculatedMember(Me, OlapHierarchy, ImageList, ColorSchema, Me)

                Try
                    ' Clearing CalculatedMember first means the value read back after DialogOk can
                    ' only be one the dialog itself set.
                    DialogCalculatedMember.CalculatedMember = Nothing
                    DialogCalculatedMember.ShowDialog(Me)
                    If DialogCalculatedMember.DialogOk Then OlapCalculatedMember = DialogCalculatedMember.CalculatedMember
                Finally
                    If DialogCalculatedMember IsNot Nothing Then DialogCalculatedMember.Dispose()
                End Try

                If OlapCalculatedMember IsNot Nothing Then

                    ' The tree is updated through OnMenuRefresh, not by adding a node here as the
                    ' measure and group branches do.
                    OlapHierarchy.AddCalculatedMember(OlapCalculatedMember)
                    OnMenuRefresh(Nothing, EventArgs.Empty)

                End If

            ' Calculated sets follow the same steps as calculated members: dialog, add to the
            ' owning hierarchy, then a full refresh.
            Case ContextMenu.Tag.GetType Is GetType(CalculatedSets)

                OlapCalculatedSets = CType(ContextMenu.Tag, CalculatedSets)
                OlapHierarchy2 = OlapCalculatedSets.Hierarchy
                OlapCalculatedSet = Nothing

                If OlapHierarchy2 Is Nothing Then Exit Sub

                FormCalculatedSet = New Source.FormCalculatedSet(Me, OlapHierarchy2, ImageList, ColorSchema, Me)

                Try
                    FormCalculatedSet.CalculatedSet = Nothing
                    FormCalculatedSet.ShowDialog(Me)
                    If FormCalculatedSet.DialogOk Then OlapCalculatedSet = FormCalculatedSet.CalculatedSet
                Finally
                    If FormCalculatedSet IsNot Nothing Then FormCalculatedSet.Dispose()
                End Try

                If OlapCalculatedSet IsNot Nothing Then

                    OlapHierarchy2.AddCalculatedSet(OlapCalculatedSet)
                    OnMenuRefresh(Nothing, EventArgs.Empty)

                End If

            Case ContextMenu.Tag.GetType Is GetType(MeasureGroup)

                OlapMeasureGroup = CType(ContextMenu.Tag, MeasureGroup)
                MeasureCalculatedMember = Nothing

                ' Any calculated member, even one started from a measure group, is edited against
                ' the cube's measure hierarchy. The group is only used afterwards, when the member
                ' is turned into a measure.
                DialogMeasureMember = New Source.DialogPivotCalculatedMember(Me, Me.Cube.MeasureHeirarchy, ImageList, ColorSchema, Me)

                Try
                    DialogMeasureMember.CalculatedMember = Nothing
                    DialogMeasureMember.ShowDialog(Me)
                    If DialogMeasureMember.DialogOk Then MeasureCalculatedMember = DialogMeasureMember.CalculatedMember
                Finally
                    If DialogMeasureMember IsNot Nothing Then DialogMeasureMember.Dispose()
                End Try

                If MeasureCalculatedMember IsNot Nothing Then

                    ' The calculated member is converted into a Measure tied to this group before
                    ' it is added.
                    CalculatedMeasure = MeasureCalculatedMember.GetMeasure(OlapMeasureGroup)

                    ' GetMeasure can return Nothing, and then the group is left unchanged.
                    If CalculatedMeasure Is Nothing Then Exit Sub

                    OlapMeasure = OlapMeasureGroup.Add(CalculatedMeasure)

                    ' Add returns the measure that went into the group, and that object, not
                    ' CalculatedMeasure, becomes the node's Tag. If Add returns Nothing, no node
                    ' is created.
                    If OlapMeasure IsNot Nothing Then

                        ' Image 77 marks a measure with no display folder, and 78 marks one with a
                        ' folder. A DisplayFolder of Nothing or "" both count as no folder.
                        If String.IsNullOrEmpty(CalculatedMeasure.DisplayFolder) Then
                            MeasureItem = New TreeNode(CalculatedMeasure.Name, 77, 77)
                        Else
                            MeasureItem = New TreeNode(CalculatedMeasure.Name, 78, 78)
                        End If

                        MeasureItem.Tag = OlapMeasure

                        ' These guards come after the measure has already been added to the group.
                        ' If the selected node is not a MeasureGroup, the group changes but the
                        ' tree shows no new node until it is refreshed.
                        If SelectedNode Is Nothing Then Exit Sub
                        If SelectedNode.Tag Is Nothing Then Exit Sub
                        If SelectedNode.Tag.GetType IsNot GetType(MeasureGroup) Then Exit Sub

                        SelectedNode.Nodes.Add(MeasureItem)

                    End If

                End If

            Case ContextMenu.Tag.GetType Is GetType(NamedSetGroups)

                ' The target cube comes from the NamedSetGroups collection itself, not from
                ' Me.Cube.
                OlapCube = CType(ContextMenu.Tag, NamedSetGroups).Cube

                If OlapCube Is Nothing Then Exit Sub

                OlapNamedSetGroup = Nothing

                DialogNamedSetGroup = New Source.DialogNamedSetGroup(OlapCube, ColorSchema)

                Try
                    DialogNamedSetGroup.ShowDialog(Me)
                    If DialogNamedSetGroup.DialogOk Then OlapNamedSetGroup = DialogNamedSetGroup.NamedSetGroup
                Finally
                    If DialogNamedSetGroup IsNot Nothing Then DialogNamedSetGroup.Dispose()
                End Try

                If OlapNamedSetGroup IsNot Nothing Then

                    ' As in the measure group branch, the result of an accepted dialog is shown
                    ' only if SelectedNode still holds a NamedSetGroups collection.
                    If SelectedNode Is Nothing Then Exit Sub
                    If SelectedNode.Tag Is Nothing Then Exit Sub
                    If SelectedNode.Tag.GetType IsNot GetType(NamedSetGroups) Then Exit Sub

                    ' Named set group nodes use image index 91.
                    NamedSetGroupItem = New TreeNode(OlapNamedSetGroup.Name, 91, 91)
                    NamedSetGroupItem.Tag = OlapNamedSetGroup
                    SelectedNode.Nodes.Add(NamedSetGroupItem)

                End If

            Case ContextMenu.Tag.GetType Is GetType(NamedSetGroup)

                TargetNamedSetGroup = CType(ContextMenu.Tag, NamedSetGroup)
                OlapNamedSet = Nothing

                DialogNamedSet = New Source.FormNamedSet(Me, TargetNamedSetGroup, ImageList, ColorSchema, Me)

                Try
                    DialogNamedSet.NamedSet = Nothing
                    DialogNamedSet.ShowDialog(Me)
                    If DialogNamedSet.DialogOk Then OlapNamedSet = DialogNamedSet.NamedSet
                Finally
                    If DialogNamedSet IsNot Nothing Then DialogNamedSet.Dispose()
                End Try

                If OlapNamedSet IsNot Nothing Then

                    ' The named set is added straight to the group's collection. As with
                    ' calculated members and sets, the tree is rebuilt rather than given a single
                    ' node.
                    TargetNamedSetGroup.NamedSets.Add(OlapNamedSet)
                    OnMenuRefresh(Nothing, EventArgs.Empty)

                End If

        End Select

    End Sub

#End Region

End Class
