' Handles the Delete and Edit context-menu commands of the cube-objects tree, acting on the OLAP
' object carried in the Tag of the clicked ToolStripMenuItem. Both handlers branch on the exact
' runtime type of that Tag. They ask the owning hierarchy, level or measure group to remove or
' update the object, then call OnMenuRefresh. A deletion goes ahead only after a Yes in a warning
' box whose default button is No. An edit goes through a modal dialog and is applied only when
' that dialog reports DialogOk. Both handlers are compiled only when MONO is not defined.
Option Strict Off

Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls

Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP

Partial Public Class CubeObjectsSource
    Inherits System.Windows.Forms.TreeView
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILicense

#If Not MONO Then
    ''' <summary>
    ''' Deletes the tree object bound to the menu item after the user confirms. Each guard below
    ''' exits quietly, so a sender or Tag of the wrong kind does nothing rather than throwing.
    ''' </summary>
    Protected Overridable Sub OnMenuDelete(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyMenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim mySelectedHier As Cydalio.Connectors.Olap.Hierarchy
        Dim mySelectedNode As Cydalio.Connectors.Olap.CalculatedMember
        Dim myCalculatedMemberName As String
        Dim mySetHier As Cydalio.Connectors.Olap.Hierarchy
        Dim mySelectedCalculatedSet As Cydalio.Connectors.Olap.CalculatedSet
        Dim myCalculatedSetName As String
        Dim mySelectedLevel As Cydalio.Connectors.Olap.Level
        Dim mySelectedMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup
        Dim myMeasureGroupName As String
        Dim myParentMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup
        Dim mySelectedMeasure As Cydalio.Connectors.Olap.Measure
        Dim myMeasureName As String

        If MySender Is Nothing Then
            Exit Sub
        End If
        ' GetType() Is compares exact types, so a class derived from ToolStripMenuItem is rejected
        ' here even though the cast below would accept it.
        If Not MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
            Exit Sub
        End If
        MyMenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        If MyMenuItem Is Nothing Then
            Exit Sub
        End If
        If MyMenuItem.Tag Is Nothing Then
            Exit Sub
        End If

        ' Select Case True runs the first case whose test is True. Each test is an exact type
        ' match, so a Tag whose type derives from one of these classes, or has any other type,
        ' matches nothing and nothing is deleted.
        Select Case True
            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                mySelectedNode = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.CalculatedMember)
                ' The prompt is the quoted name plus the warning, e.g. a member named Profit gives
                ' "'Profit' will be deleted permanently from the saved objects.".
                myCalculatedMemberName = "'" + mySelectedNode.Name + "'"
                myCalculatedMemberName = myCalculatedMemberName + " will be deleted permanently from the saved objects."
                ' Button2 is No, so pressing Enter cancels the delete. Only an explicit Yes
                ' continues.
                If MessageBox.Show(myCalculatedMemberName, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                ' The owning hierarchy is looked up after confirmation. If it is missing, the user
                ' has already said Yes but nothing is removed and no refresh happens.
                mySelectedHier = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                If mySelectedHier Is Nothing Then
                    Exit Sub
                End If
                mySelectedHier.RemoveCalculatedMember(mySelectedNode)
                ' Called with a Nothing sender and empty args, so OnMenuRefresh must not rely on
                ' its sender.
                Me.OnMenuRefresh(Nothing, System.EventArgs.Empty)

            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet) 'Delete CalculatedSet
                mySelectedCalculatedSet = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.CalculatedSet)
                myCalculatedSetName = "'" + mySelectedCalculatedSet.Name + "'"
                myCalculatedSetName = myCalculatedSetName + " will be deleted permanently from the saved objects."
                If MessageBox.Show(myCalculatedSetName, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                ' Calculated sets expose their owner through Heirarchy, unlike CalculatedMember,
                ' which uses Hierarchy.
                mySetHier = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.CalculatedSet).Heirarchy
                If mySetHier Is Nothing Then
                    Exit Sub
                End If
                mySetHier.RemoveCalculatedSet(mySelectedCalculatedSet)
                Me.OnMenuRefresh(Nothing, System.EventArgs.Empty)

            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.MeasureGroup) 'Delete MeasureGroup
                mySelectedMeasureGroup = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.MeasureGroup)
                myMeasureGroupName = "'" + mySelectedMeasureGroup.Name + "'"
                myMeasureGroupName = myMeasureGroupName + " will be deleted permanently from the saved objects."
                If MessageBox.Show(myMeasureGroupName, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                ' A measure group is removed from its Level, not from a hierarchy as the
                ' calculated objects are.
                mySelectedLevel = mySelectedMeasureGroup.Level
                If mySelectedLevel Is Nothing Then
                    Exit Sub
                End If
                mySelectedLevel.RemoveMeasureGroup(mySelectedMeasureGroup)
                ' Unlike the calculated cases, the refresh here depends on the tree state. It runs
                ' only when a node is selected and that node has a parent, which then becomes the
                ' selection. Otherwise the group is removed but the tree is not refreshed.
                If Me.SelectedNode IsNot Nothing AndAlso Me.SelectedNode.Parent IsNot Nothing Then
                    Me.SelectedNode = Me.SelectedNode.Parent
                    Me.OnMenuRefresh(Nothing, System.EventArgs.Empty)
                End If

            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                mySelectedMeasure = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.Measure)
                myMeasureName = "'" + mySelectedMeasure.Name + "'"
                myMeasureName = myMeasureName + " will be deleted permanently from the saved objects."
                If MessageBox.Show(myMeasureName, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                ' A measure is removed through its parent MeasureGroup. If the measure has no
                ' group, the confirmed delete has no effect.
                myParentMeasureGroup = mySelectedMeasure.MeasureGroup
                If myParentMeasureGroup Is Nothing Then
                    Exit Sub
                End If
                myParentMeasureGroup.Remove(mySelectedMeasure)
                ' Same rule as for measure groups: without a selected node that has a parent, the
                ' removal stands but no refresh is made.
                If Me.SelectedNode IsNot Nothing AndAlso Me.SelectedNode.Parent IsNot Nothing Then
                    Me.SelectedNode = Me.SelectedNode.Parent
                    Me.OnMenuRefresh(Nothing, System.EventArgs.Empty)
                End If

            ' NamedSetGroup and NamedSet tags are matched but have empty branches, so choosing
            ' Delete on them does nothing.
            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSetGroup)

            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)

        End Select
    End Sub

    ''' <summary>
    ''' Opens the matching editor for a calculated member or set. It commits the change to the
    ''' owning hierarchy only when the dialog ends with DialogOk.
    ''' </summary>
    Protected Overridable Sub OnMenuEdit(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyMenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim objectSelectedNode As Cydalio.Connectors.Olap.CalculatedMember
        Dim selectedHier As Cydalio.Connectors.Olap.Hierarchy
        Dim myRes As Boolean
        Dim MyDialogPivotCalculatedMember As Cydalio.Win.OLAP.Source.DialogPivotCalculatedMember
        Dim selectedCalculatedSet As Cydalio.Connectors.Olap.CalculatedSet
        Dim selectedSetHier As Cydalio.Connectors.Olap.Hierarchy
        Dim mySetRes As Boolean
        Dim myFormCalculatedSet As Cydalio.Win.OLAP.Source.FormCalculatedSet

        If MySender Is Nothing Then
            Exit Sub
        End If
        If Not MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
            Exit Sub
        End If
        MyMenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        If MyMenuItem Is Nothing Then
            Exit Sub
        End If
        If MyMenuItem.Tag Is Nothing Then
            Exit Sub
        End If

        Select Case True
            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember) 'Edit Calculated Member
                objectSelectedNode = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.CalculatedMember)
                ' The hierarchy is checked before the dialog is built, so an object without an
                ' owner never opens an editor.
                selectedHier = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                If selectedHier Is Nothing Then
                    Exit Sub
                End If
                myRes = False
                ' The dialog is constructed with the member and then loaded with it again. The
                ' same instance is later passed to EditCalculatedMember, so whatever the dialog
                ' leaves in that object is what gets saved.
                MyDialogPivotCalculatedMember = New Cydalio.Win.OLAP.Source.DialogPivotCalculatedMember(Me, objectSelectedNode, Me.ImageList, Me.ColorSchema, Me)
                ' Finally disposes the dialog even if loading or showing it throws. The OK result
                ' is copied into myRes inside the Try so it can be used after disposal.
                Try
                    MyDialogPivotCalculatedMember.LoadCalculatedMember(objectSelectedNode)
                    MyDialogPivotCalculatedMember.ShowDialog(Me)
                    If MyDialogPivotCalculatedMember.DialogOk Then
                        myRes = True
                    End If
                Finally
                    If Not MyDialogPivotCalculatedMember Is Nothing Then MyDialogPivotCalculatedMember.Dispose()
                End Try
                ' A cancelled dialog changes neither the hierarchy nor the tree.
                If myRes Then
                    selectedHier.EditCalculatedMember(objectSelectedNode)
                    Me.OnMenuRefresh(Nothing, System.EventArgs.Empty)
                End If

            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                selectedCalculatedSet = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.CalculatedSet)
                selectedSetHier = CType(MyMenuItem.Tag, Cydalio.Connectors.Olap.CalculatedSet).Heirarchy
                If selectedSetHier Is Nothing Then
                    Exit Sub
                End If
                mySetRes = False
                ' Calculated sets follow the same load, show, dispose and commit sequence, using
                ' FormCalculatedSet.
                myFormCalculatedSet = New Cydalio.Win.OLAP.Source.FormCalculatedSet(Me, selectedCalculatedSet, Me.ImageList, Me.ColorSchema, Me)
                Try
                    myFormCalculatedSet.LoadCalculatedSet(selectedCalculatedSet)
                    myFormCalculatedSet.ShowDialog(Me)
                    If myFormCalculatedSet.DialogOk Then
                        mySetRes = True
                    End If
                Finally
                    If Not myFormCalculatedSet Is Nothing Then myFormCalculatedSet.Dispose()
                End Try
                If mySetRes Then
                    ' EditCalculatedSet receives the same object the form was loaded with, and the
                    ' refresh follows only a confirmed edit.
                    selectedSetHier.EditCalculatedSet(selectedCalculatedSet)
                    Me.OnMenuRefresh(Nothing, System.EventArgs.Empty)
                End If

            ' MeasureGroup, Measure, NamedSetGroup and NamedSet have no edit behaviour, so Edit on
            ' those nodes does nothing.
            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.MeasureGroup)

            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)

            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSetGroup)

            Case MyMenuItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)

        End Select
    End Sub
#End If
End Class

End Namespace
