' Handles context-menu clicks that create new cube objects. The clicked ToolStripMenuItem's Tag
' decides what kind of object is being added, and a modal dialog collects it. Calculated members,
' calculated sets and named sets are added to the model, and OnMenuRefresh then rebuilds the tree.
' Measure groups, measures and named set groups are instead inserted as child nodes under the
' currently selected node, and only when that node's Tag still has the expected type. Every
' dialog's result is read before the dialog is disposed in a Finally block.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common

Namespace Win.OLAP

Partial Public Class CubeObjectsSource
    Inherits System.Windows.Forms.TreeView
    Implements IColorSchema, ISuperToolTip, ILicense

#Region "Menu"

    ''' <summary>
    ''' Tag types are matched with GetType Is, which is an exact comparison, so a subclass of
    ''' Hierarchy, MeasureGroup or the other tagged types matches no case and the click does
    ''' nothing.
    ''' </summary>
    Protected Overridable Sub OnMenuCreate(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oItem As ToolStripMenuItem

        Dim oHierarchy As Hierarchy
        Dim oMeasureGroup As MeasureGroup
        Dim dlgMeasureGroup As DialogMeasureGroup
        Dim oNode As TreeNode
        Dim oCalculatedMember As CalculatedMember
        Dim oCalculatedMembers As CalculatedMembers
        Dim oCalculatedSet As CalculatedSet
        Dim oCalculatedSets As CalculatedSets
        Dim dlgCalculatedSet As FormCalculatedSet
        Dim dlgPivotCalculatedMember As DialogPivotCalculatedMember
        Dim oMeasure As Measure
        Dim oNewMeasure As Measure
        Dim oCube As Cube
        Dim oNamedSetGroup As NamedSetGroup
        Dim dlgNamedSetGroup As DialogNamedSetGroup
        Dim oNamedSet As NamedSet
        Dim dlgNamedSet As FormNamedSet

        If MySender Is Nothing Then
            Return
        ElseIf Not MySender.GetType Is GetType(ToolStripMenuItem) Then
            Return
        End If

        oItem = CType(MySender, ToolStripMenuItem)

        If oItem Is Nothing Then
            Return
        ElseIf oItem.Tag Is Nothing Then
            Return
        End If

        ' Select Case True runs the first case whose comparison is True, and because each case
        ' tests the exact Tag type, at most one branch runs per click.
        Select Case True
            Case oItem.Tag.GetType Is GetType(Hierarchy)
                oHierarchy = CType(oItem.Tag, Hierarchy)

                ' Only the measure hierarchy offers a new measure group; clicks tagged with any
                ' other hierarchy fall through with no effect.
                If oHierarchy.IsMeasureHierarchy Then
                    oMeasureGroup = Nothing

                    ' The dialog is seeded with Levels(0), so the measure hierarchy is expected to
                    ' have at least one level.
                    dlgMeasureGroup = New DialogMeasureGroup(oHierarchy.Levels(0), ColorSchema)
                    Try
                        dlgMeasureGroup.ShowDialog(Me)

                        ' DialogOK is read before disposal, so the result survives after the
                        ' dialog is disposed in the Finally block.
                        If dlgMeasureGroup.DialogOK Then
                            oMeasureGroup = CType(dlgMeasureGroup.MeasureGroup, MeasureGroup)
                        End If
                    Finally
                        If Not dlgMeasureGroup Is Nothing Then
                            dlgMeasureGroup.Dispose()
                        End If
                    End Try

                    ' The selected node is checked again after the dialog closes, and the new
                    ' group is attached only if that node is still tagged with a Hierarchy.
                    If Not oMeasureGroup Is Nothing Then
                        If Me.SelectedNode Is Nothing Then
                            Return

                        ElseIf Me.SelectedNode.Tag Is Nothing Then
                            Return

                        ElseIf Not Me.SelectedNode.Tag.GetType Is GetType(Hierarchy) Then
                            Return

                        End If

                        oHierarchy = CType(Me.SelectedNode.Tag, Hierarchy)

                        If oHierarchy.IsMeasureHierarchy Then
                            ' The same image index is given for the normal and selected states,
                            ' and the Tag keeps the group so later menu clicks on this node can
                            ' dispatch on it.
                            oNode = New TreeNode(oMeasureGroup.ToString, 79, 79)
                            oNode.Tag = oMeasureGroup

                            Me.SelectedNode.Nodes.Add(oNode)
                        End If
                    End If
                End If

            ' Calculated members are not inserted as nodes; they go into the hierarchy model and
            ' the whole tree is rebuilt through OnMenuRefresh.
            Case oItem.Tag.GetType Is GetType(CalculatedMembers)
                oCalculatedMembers = CType(oItem.Tag, CalculatedMembers)

                oHierarchy = CType(oCalculatedMembers.Hierarchy, Hierarchy)

                oCalculatedMember = Nothing

                ' The collection may carry no hierarchy, and in that case no dialog is shown.
                If oHierarchy Is Nothing Then
                    Return
                End If

                dlgPivotCalculatedMember = New DialogPivotCalculatedMember(Me, oHierarchy, ImageList, ColorSchema, CType(Me, ISuperToolTip))
                Try
                    ' Clearing CalculatedMember before ShowDialog makes the dialog create a new
                    ' member instead of editing an existing one.
                    dlgPivotCalculatedMember.CalculatedMember = Nothing
                    dlgPivotCalculatedMember.ShowDialog(Me)

                    If dlgPivotCalculatedMember.DialogOK Then
                        oCalculatedMember = CType(dlgPivotCalculatedMember.CalculatedMember, CalculatedMember)
                    End If
                Finally
                    If Not dlgPivotCalculatedMember Is Nothing Then
                        dlgPivotCalculatedMember.Dispose()
                    End If
                End Try

                If Not oCalculatedMember Is Nothing Then
                    oHierarchy.AddCalculatedMember(oCalculatedMember)

                    OnMenuRefresh(Nothing, EventArgs.Empty)
                End If

            ' This follows the same pattern as calculated members: a dialog, then AddCalculatedSet
            ' on the hierarchy, then a full refresh.
            Case oItem.Tag.GetType Is GetType(CalculatedSets)
                oCalculatedSets = CType(oItem.Tag, CalculatedSets)

                oHierarchy = CType(oCalculatedSets.Hierarchy, Hierarchy)

                oCalculatedSet = Nothing

                If oHierarchy Is Nothing Then
                    Return
                End If

                dlgCalculatedSet = New FormCalculatedSet(Me, oHierarchy, ImageList, ColorSchema, CType(Me, ISuperToolTip))
                Try
                    dlgCalculatedSet.CalculatedSet = Nothing
                    dlgCalculatedSet.ShowDialog(Me)

                    If dlgCalculatedSet.DialogOK Then
                        oCalculatedSet = CType(dlgCalculatedSet.CalculatedSet, CalculatedSet)
                    End If
                Finally
                    If Not dlgCalculatedSet Is Nothing Then
                        dlgCalculatedSet.Dispose()
                    End If
                End Try

                If Not oCalculatedSet Is Nothing Then
                    oHierarchy.AddCalculatedSet(oCalculatedSet)

                    OnMenuRefresh(Nothing, EventArgs.Empty)
                End If

            ' A measure is created by building a calculated member against the cube's measure
            ' hierarchy and then converting it with GetMeasure for the clicked group.
            Case oItem.Tag.GetType Is GetType(MeasureGroup)
                oMeasureGroup = CType(oItem.Tag, MeasureGroup)

                oCalculatedMember = Nothing

                dlgPivotCalculatedMember = New DialogPivotCalculatedMember(Me, Me.Cube.MeasureHeirarchy, ImageList, ColorSchema, CType(Me, ISuperToolTip))
                Try
                    dlgPivotCalculatedMember.CalculatedMember = Nothing
                    dlgPivotCalculatedMember.ShowDialog(Me)

                    If dlgPivotCalculatedMember.DialogOK Then
                        oCalculatedMember = CType(dlgPivotCalculatedMember.CalculatedMember, CalculatedMember)
                    End If
                Finally
                    If Not dlgPivotCalculatedMember Is Nothing Then
                        dlgPivotCalculatedMember.Dispose()
                    End If
                End Try

                If Not oCalculatedMember Is Nothing Then
                    oNewMeasure = oCalculatedMember.GetMeasure(oMeasureGroup)

                    ' If the member cannot be turned into a measure for this group, nothing is
                    ' added.
                    If oNewMeasure Is Nothing Then
                        Return
                    End If

                    ' The node's Tag uses the object returned by Add, not oNewMeasure, and a
                    ' Nothing return means no node is created.
                    oMeasure = oMeasureGroup.Add(oNewMeasure)

                    If Not oMeasure Is Nothing Then
                        ' The image is chosen from the expression: 77 when Expression is Nothing
                        ' or empty, 78 otherwise.
                        If String.IsNullOrEmpty(oNewMeasure.Expression) Then
                            oNode = New TreeNode(oNewMeasure.ToString, 77, 77)
                        Else
                            oNode = New TreeNode(oNewMeasure.ToString, 78, 78)
                        End If

                        oNode.Tag = oMeasure

                        ' These checks run after oMeasureGroup.Add, so if the selection has
                        ' changed, the measure stays in the group without a node until the tree is
                        ' rebuilt.
                        If Me.SelectedNode Is Nothing Then
                            Return

                        ElseIf Me.SelectedNode.Tag Is Nothing Then
                            Return

                        ElseIf Not Me.SelectedNode.Tag.GetType Is GetType(MeasureGroup) Then
                            Return

                        End If

                        Me.SelectedNode.Nodes.Add(oNode)
                    End If
                End If

            Case oItem.Tag.GetType Is GetType(NamedSetGroups)
                ' The cube is taken from the NamedSetGroups collection that tagged the menu item,
                ' and a missing cube stops the handler before any dialog is shown.
                oCube = CType(CType(oItem.Tag, NamedSetGroups).Cube, Cube)

                If oCube Is Nothing Then
                    Return
                End If

                oNamedSetGroup = Nothing

                dlgNamedSetGroup = New DialogNamedSetGroup(oCube, ColorSchema)
                Try
                    dlgNamedSetGroup.ShowDialog(Me)

                    If dlgNamedSetGroup.DialogOK Then
                        oNamedSetGroup = CType(dlgNamedSetGroup.NamedSetGroup, NamedSetGroup)
                    End If
                Finally
                    If Not dlgNamedSetGroup Is Nothing Then
                        dlgNamedSetGroup.Dispose()
                    End If
                End Try

                If Not oNamedSetGroup Is Nothing Then
                    ' The new group is attached only while the selected node is still the
                    ' NamedSetGroups node; otherwise it is dropped without being shown.
                    If Me.SelectedNode Is Nothing Then
                        Return

                    ElseIf Me.SelectedNode.Tag Is Nothing Then
                        Return

                    ElseIf Not Me.SelectedNode.Tag.GetType Is GetType(NamedSetGroups) Then
                        Return

                    End If

                    ' The node uses image 91 for both states and is tagged with the group so its
                    ' own menu can add named sets to it.
                    oNode = New TreeNode(oNamedSetGroup.ToString, 91, 91)
                    oNode.Tag = oNamedSetGroup

                    Me.SelectedNode.Nodes.Add(oNode)
                End If

            Case oItem.Tag.GetType Is GetType(NamedSetGroup)
                oNamedSetGroup = CType(oItem.Tag, NamedSetGroup)

                oNamedSet = Nothing

                ' The dialog receives the clicked group, and NamedSet is cleared so it opens empty
                ' for a new set.
                dlgNamedSet = New FormNamedSet(Me, oNamedSetGroup, ImageList, ColorSchema, CType(Me, ISuperToolTip))
                Try
                    dlgNamedSet.NamedSet = Nothing
                    dlgNamedSet.ShowDialog(Me)

                    If dlgNamedSet.DialogOK Then
                        oNamedSet = CType(dlgNamedSet.NamedSet, NamedSet)
                    End If
                Finally
                    If Not dlgNamedSet Is Nothing Then
                        dlgNamedSet.Dispose()
                    End If
                End Try

                If Not oNamedSet Is Nothing Then
                    ' The set is appended straight to the group's NamedSets collection, and
                    ' OnMenuRefresh rebuilds the tree so it appears.
                    oNamedSetGroup.NamedSets.Add(oNamedSet)

                    OnMenuRefresh(Nothing, EventArgs.Empty)
                End If
        End Select
    End Sub

#End Region

End Class

End Namespace
