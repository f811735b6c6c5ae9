' Handles the Delete command from the context menu of the cube-object tree. The menu item's Tag
' holds the object to remove, and the handler picks a branch by its exact runtime type: calculated
' member, calculated set, measure group, measure, named set group or named set. Each branch asks
' the user to confirm, finds the object's owning container, removes the object from that container
' and then calls OnMenuRefresh to rebuild the tree. The last four branches first move the
' selection to the parent node, because the node being deleted will no longer exist after the
' refresh.
Imports C1.Win.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.C1Report
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports PowerPanels.Common
Imports PowerPanels.Managers
Imports PowerPanels.ControlLiteral
Imports Cydalio.Solutions.Olap
Imports LORMETRO.Configuration
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports PowerPanels.Controls

Imports Cydalio.Win.OLAP
Imports LORMETRO.Core.Querying.Parameters
Imports LORMETRO.Core.DataObjects

Partial Public Class DimOlapReport
    Inherits Cydalio.Win.OLAP.CubeObjectsSource

#Region "Treeview"
#Region "Context Menus"
#Region "Context Menu Delete"

    ''' <summary>
    ''' Overrides the base class delete handler. The sender must be the ToolStripMenuItem whose Tag
    ''' was set to the target object when the menu was built. Any other sender, or a missing Tag,
    ''' ends the handler without doing anything.
    ''' </summary>
    Protected Overrides Sub OnMenuDelete(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim menuItem As System.Windows.Forms.ToolStripMenuItem

        If MySender Is Nothing Then Exit Sub
        ' GetType() Is GetType(...) tests for the exact type, not for inheritance. A menu item
        ' subclass fails this test, and so does a Tag whose type is derived from one of the Case
        ' types. In both cases nothing is deleted.
        If Not MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub
        menuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        If menuItem Is Nothing Then Exit Sub
        If menuItem.Tag Is Nothing Then Exit Sub

        ' Select Case True runs only the first Case whose condition is True. A Tag of any type not
        ' listed matches no Case, so the handler silently does nothing.
        Select Case True
            Case menuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                Dim cal As Cydalio.Connectors.Olap.CalculatedMember
                Dim hierarchy As Cydalio.Connectors.Olap.Hierarchy
                Dim dim_name As String
                Dim result As DialogResult
                cal = CType(menuItem.Tag, Cydalio.Connectors.Olap.CalculatedMember)
                ' The name is wrapped in single quotes for the prompt. For example, a member named
                ' Margin appears as 'Margin' will be deleted permanently from the saved objects.
                dim_name = "'" & cal.Name & "'"
                Dim msg As String

                msg = dim_name & " will be deleted permanently from the saved objects."
                ' Button2 is the default, so pressing Enter chooses No. A deletion cannot happen
                ' by accident; it needs an explicit Yes.
                result = MessageBox.Show(msg, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                If result = DialogResult.No Then Exit Sub

                ' The owning hierarchy is looked up only after the user confirms. If it is
                ' Nothing, the handler exits with nothing removed and no refresh, even though the
                ' user chose Yes.
                hierarchy = CType(menuItem.Tag, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                If hierarchy Is Nothing Then Exit Sub
                hierarchy.RemoveCalculatedMember(cal)
                ' For calculated members and sets, the tree is refreshed without changing the
                ' selection.
                Me.OnMenuRefresh(Nothing, EventArgs.Empty)
            Case menuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                Dim cal_set As Cydalio.Connectors.Olap.CalculatedSet
                Dim hierarchy As Cydalio.Connectors.Olap.Hierarchy
                Dim depName As String
                Dim result As DialogResult
                cal_set = CType(menuItem.Tag, Cydalio.Connectors.Olap.CalculatedSet)
                depName = "'" & cal_set.Name & "'"
                Dim msg As String
                msg = depName & " will be deleted permanently from the saved objects."
                result = MessageBox.Show(msg, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                If result = DialogResult.No Then Exit Sub

                hierarchy = CType(menuItem.Tag, Cydalio.Connectors.Olap.CalculatedSet).Heirarchy
                If hierarchy Is Nothing Then Exit Sub
                hierarchy.RemoveCalculatedSet(cal_set)
                Me.OnMenuRefresh(Nothing, EventArgs.Empty)
            ' A measure group is removed through its Level. Measures, named set groups and named
            ' sets are removed through their own parents in the same way.
            Case menuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.MeasureGroup)
                Dim Measuregroup As Cydalio.Connectors.Olap.MeasureGroup
                Dim level As Cydalio.Connectors.Olap.Level
                Dim depName As String
                Dim result As DialogResult
                Measuregroup = CType(menuItem.Tag, Cydalio.Connectors.Olap.MeasureGroup)
                depName = "'" & Measuregroup.Name & "'"
                Dim msg As String = depName & " will be deleted permanently from the saved objects."
                result = MessageBox.Show(msg, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                If result = DialogResult.No Then Exit Sub

                level = Measuregroup.Level
                If level Is Nothing Then Exit Sub
                level.RemoveMeasureGroup(Measuregroup)
                ' The selection moves to the parent node before the refresh, so it no longer
                ' points at the removed node. The refresh runs only inside this If. When nothing
                ' is selected, or the selected node is a root, the object is still removed but the
                ' tree is not refreshed.
                If Me.SelectedNode IsNot Nothing AndAlso Me.SelectedNode.Parent IsNot Nothing Then
                    Me.SelectedNode = Me.SelectedNode.Parent
                    Me.OnMenuRefresh(Nothing, EventArgs.Empty)
                End If
            Case menuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                Dim Measure As Cydalio.Connectors.Olap.Measure
                Dim mgroup As Cydalio.Connectors.Olap.MeasureGroup
                Dim depName As String
                Measure = CType(menuItem.Tag, Cydalio.Connectors.Olap.Measure)
                depName = "'" & Measure.Name & "'"
                Dim result As DialogResult
                Dim msg As String = depName & " will be deleted permanently from the saved objects."
                result = MessageBox.Show(msg, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                If result = DialogResult.No Then Exit Sub

                ' A measure is removed through its MeasureGroup's Remove. If the measure has no
                ' group, the handler exits after confirmation without removing anything.
                mgroup = Measure.MeasureGroup
                If mgroup Is Nothing Then Exit Sub
                mgroup.Remove(Measure)
                If Me.SelectedNode IsNot Nothing AndAlso Me.SelectedNode.Parent IsNot Nothing Then
                    Me.SelectedNode = Me.SelectedNode.Parent
                    Me.OnMenuRefresh(Nothing, EventArgs.Empty)
                End If
            Case menuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSetGroup)
                Dim nset_group As Cydalio.Connectors.Olap.NamedSetGroup
                Dim str_nset_group As String
                Dim Cu As Cydalio.Connectors.Olap.Cube
                Dim result As DialogResult
                nset_group = CType(menuItem.Tag, Cydalio.Connectors.Olap.NamedSetGroup)
                str_nset_group = "'" & nset_group.Name & "'"
                ' The same string variable first holds the quoted name and then the full prompt
                ' text.
                str_nset_group = str_nset_group & " will be deleted permanently from the saved objects."
                result = MessageBox.Show(str_nset_group, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                If result = DialogResult.No Then Exit Sub

                ' A named set group belongs to the Cube, so the cube removes it. If the cube is
                ' Nothing, nothing is removed.
                Cu = nset_group.Cube
                If Cu Is Nothing Then Exit Sub
                Cu.RemoveNamedSetGroup(nset_group)
                If Me.SelectedNode IsNot Nothing AndAlso Me.SelectedNode.Parent IsNot Nothing Then
                    Me.SelectedNode = Me.SelectedNode.Parent
                    Me.OnMenuRefresh(Nothing, EventArgs.Empty)
                End If
            Case menuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)
                Dim Item2 As Cydalio.Connectors.Olap.NamedSet
                Dim depName As String
                Dim group_obj As Cydalio.Connectors.Olap.NamedSetGroup
                Dim result As DialogResult
                Item2 = CType(menuItem.Tag, Cydalio.Connectors.Olap.NamedSet)
                depName = "'" & Item2.Name & "'"
                Dim msg As String
                msg = depName & " will be deleted permanently from the saved objects."
                result = MessageBox.Show(msg, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                If result = DialogResult.No Then Exit Sub

                ' A named set is removed from its NamedSetGroup. As in the other branches, a
                ' missing owner ends the handler quietly.
                group_obj = Item2.NamedSetGroup
                If group_obj Is Nothing Then Exit Sub
                group_obj.RemoveNamedSet(Item2)
                ' The same rule applies as for measure groups: both the selection change and the
                ' refresh depend on the selected node having a parent.
                If Me.SelectedNode IsNot Nothing AndAlso Me.SelectedNode.Parent IsNot Nothing Then
                    Me.SelectedNode = Me.SelectedNode.Parent
                    Me.OnMenuRefresh(Nothing, EventArgs.Empty)
                End If
        End Select
    End Sub
#End Region
#End Region
#End Region

End Class
