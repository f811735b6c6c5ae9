Imports Cydalio.Common
Imports Cydalio.Common.Lists
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Constants.ToolTipTitles
Imports Cydalio.Solutions

Namespace Win.OLAP.Source

  Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Private Variables"

    'Local copy

#End Region

#Region "Private Methods"

#Region "NodeHitTest"

    'Sub-routine identifies the item clicked by the mouse

#End Region

#Region "NodeHitTest Obsolete"


#End Region

#End Region

#Region "Private Event Methods"

    ''' <summary>
    ''' Removes every selected item and then renumbers the remaining ones in a single pass.
    ''' mvarFirstPass stays True for the whole change and is cleared in the Finally.
    ''' </summary>
    Private Sub OnMenuDeleteSelectedItems(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuEditDeleteSelectedItems.Click
      'Delete selected items

      'Flag to control special processing the first
      'time the Form is launched
      'Don't start re-sequencing during initial creation of list
      mvarFirstPass = True

      ' Exit Try still runs the Finally, so an empty list leaves mvarFirstPass False again. Any
      ' exception is discarded here, and the flag is still reset.
      Try
        'In case no members or some superstrange reason
        'the containing list box is nothing.
        If Me.lvSelectedMembers.Items Is Nothing Then Exit Try

        'There are no items in the list so no point in
        'looking for a selected node to delete
        If Me.lvSelectedMembers.Items.Count <= 0 Then Exit Try

        'Make sure something is selected else canceling won't make
        'any sense.
        If Me.lvSelectedMembers.SelectedItems.Count > 0 Then

          'You have to do it like this rather than using a For-Next and try
          'delete each item selected since screen updates on the fly and after
          'processing the second item the second item selected is no longer
          'selected, so canceling never gets to the second item. This way,
          'continue to process this item until you run out of items to
          'cancel.

          For Each FieldToDelete As ListViewItem In Me.lvSelectedMembers.SelectedItems

            'Remove it from the list box and, now,
            'also remove it from the database.
            Me.lvSelectedMembers.Items.Remove(FieldToDelete)

          Next

          'Renumber the remaining items
          ResequenceFieldListOrder(Me, Me.lvSelectedMembers)

        End If


      Catch ex As Exception

      Finally

        'Allow processing of items in the list to take place.
        mvarFirstPass = False

      End Try
    End Sub

    ''' <summary>
    ''' Removes each checked item. The Finally resets mvarFirstPass and the cursor whether the loop
    ''' finishes, exits early or throws.
    ''' </summary>
    Private Sub OnMenuDeleteCheckedItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditDeleteCheckedItems.Click
      'Delete checked items

      Me.mvarFirstPass = True

      ' An empty or absent item collection exits at once. The Finally still runs.
      Try

        'In case no members or some superstrange reason
        'the containing list box is nothing.
        If Me.lvSelectedMembers.Items Is Nothing Then Exit Try

        'There are no items in the list so no point in
        'looking for a selected node to delete
        If Me.lvSelectedMembers.Items.Count <= 0 Then Exit Try

        'Ok find those to delete
        'Check if deleting everything
        For Each FieldToDelete As ListViewItem In Me.lvSelectedMembers.Items

          'Is this node selected?
          If FieldToDelete.Checked = True Then
            'Ok delete the sucker
            Me.lvSelectedMembers.Items.Remove(FieldToDelete)
          End If

        Next

      Catch EX As Exception

      Finally

        'Allow processing of items in the list to take place.
        Me.mvarFirstPass = False

        'And re-enable screen updating
        Me.Cursor = Cursors.Default

      End Try
    End Sub

    ''' <summary>
    ''' Same flow as the checked deletion, but it keeps the checked items and removes the rest.
    ''' </summary>
    Private Sub OnMenuDeleteUnCheckedItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditDeleteUncheckedItems.Click
      'Delete unchecked items

      Me.mvarFirstPass = True

      Try

        'In case no members or some superstrange reason
        'the containing list box is nothing.
        If Me.lvSelectedMembers.Items Is Nothing Then Exit Try

        'There are no items in the list so no point in
        'looking for a selected node to delete
        If Me.lvSelectedMembers.Items.Count <= 0 Then Exit Try

        'Ok find those to delete
        'Check if deleting everything
        For Each FieldToDelete As ListViewItem In Me.lvSelectedMembers.Items

          'Is this node selected?
          If FieldToDelete.Checked = False Then
            'Ok delete the sucker
            Me.lvSelectedMembers.Items.Remove(FieldToDelete)
          End If

        Next

      Catch EX As Exception

      Finally

        'Allow processing of items in the list to take place.
        Me.mvarFirstPass = False

        'And re-enable screen updating
        Me.Cursor = Cursors.Default

      End Try
    End Sub

    ''' <summary>
    ''' Selects every item. The check state of the items does not change.
    ''' </summary>
    Private Sub OnMenuSelectAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditSelectAll.Click
      'Select All

      Me.mvarFirstPass = True

      Try

        'In case no members or some superstrange reason
        'the containing list box is nothing.
        If Me.lvSelectedMembers.Items Is Nothing Then Exit Try

        'There are no items in the list so no point in
        'looking for a selected node to delete
        If Me.lvSelectedMembers.Items.Count <= 0 Then Exit Try

        'Ok find those to select
        For Each FieldToCheck As ListViewItem In Me.lvSelectedMembers.Items

          'Select this item
          FieldToCheck.Selected = True

        Next

      Catch EX As Exception

      Finally

        'Allow processing of items in the list to take place.
        Me.mvarFirstPass = False

        'And re-enable screen updating
        Me.Cursor = Cursors.Default

      End Try
    End Sub

    ''' <summary>
    ''' Checks every item through SetListViewNodeCheckState rather than setting Checked directly.
    ''' </summary>
    Private Sub OnMenuCheckAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditCheckAll.Click
      'Check all

      Me.mvarFirstPass = True

      Try

        'In case no members or some superstrange reason
        'the containing list box is nothing.
        If Me.lvSelectedMembers.Items Is Nothing Then Exit Try

        'There are no items in the list so no point in
        'looking for a selected node to delete
        If Me.lvSelectedMembers.Items.Count <= 0 Then Exit Try

        'Process those selected
        For Each FieldToCheck As ListViewItem In Me.lvSelectedMembers.Items

          'Mark this field as selected. Note: be careful
          'to check in DrawItem that the check box gets
          'marked
          'Check it
          SetListViewNodeCheckState(FieldToCheck, True)

        Next

      Catch EX As Exception

      Finally

        'Allow processing of items in the list to take place.
        Me.mvarFirstPass = False

        'And re-enable screen updating
        Me.Cursor = Cursors.Default

      End Try
    End Sub

    ''' <summary>
    ''' Clears the check on every item through SetListViewNodeCheckState. Selection does not change.
    ''' </summary>
    Private Sub OnMenuUnCheckAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditUncheckAll.Click
      'Uncheck all

      Me.mvarFirstPass = True

      Try

        'In case no members or some superstrange reason
        'the containing list box is nothing.
        If Me.lvSelectedMembers.Items Is Nothing Then Exit Try

        'There are no items in the list so no point in
        'looking for a selected node to delete
        If Me.lvSelectedMembers.Items.Count <= 0 Then Exit Try

        'Process those selected
        For Each FieldToCheck As ListViewItem In Me.lvSelectedMembers.Items

          'Mark this field as selected. Note: be careful
          'to check in DrawItem that the check box gets
          'marked
          'Un check it
          SetListViewNodeCheckState(FieldToCheck, False)

        Next

      Catch EX As Exception

      Finally

        'Allow processing of items in the list to take place.
        Me.mvarFirstPass = False

        'And re-enable screen updating
        Me.Cursor = Cursors.Default

      End Try
    End Sub

    ''' <summary>
    ''' Moves the selected item one place toward the end of the list.
    ''' </summary>
    Private Sub OnMenuMoveDown(ByVal sender As Object, ByVal e As System.EventArgs)
      'Move down

      'Call the private Move sub
      MoveUpDown(False)
    End Sub

    ''' <summary>
    ''' Moves the selected item one place toward the start of the list.
    ''' </summary>
    Private Sub OnMenuMoveUp(ByVal sender As Object, ByVal e As System.EventArgs)
      'Move up

      'Call the private Move sub
      MoveUpDown(True)
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Moves the single selected item one place up or down, then renumbers the list. Nothing
    ''' happens when zero or several items are selected, or when the item is already at the top (up)
    ''' or the bottom (down).
    ''' </summary>
    Private Sub MoveUpDown(ByVal MoveUp As Boolean)

      ' Holds a clone taken before the item is removed, and that clone is what gets inserted back.
      Dim SpareMember As Object 'Used to save an item while moving it up or down
      ' Index the item had before removal. The insert position below is worked out from it.
      Dim idxStart As Integer
      Dim MoveUpOrDown As Boolean

      'Can only move one item up at a time
      If Me.lvSelectedMembers.SelectedItems.Count <> 1 Then Exit Sub

      'Save the the member to be moved
      SpareMember = Me.lvSelectedMembers.SelectedItems.Item(0).Clone()

      'Get the start index of the selected member
      idxStart = Me.lvSelectedMembers.SelectedItems.Item(0).Index

      'Save the direction
      MoveUpOrDown = MoveUp

      'Already at the top of the list
      If MoveUpOrDown = True AndAlso idxStart <= 0 Then Exit Sub

      'Already at the end of the list
      If MoveUpOrDown = False AndAlso idxStart >= Me.lvSelectedMembers.Items.Count - 1 Then Exit Sub

      'Delete the member in the current order
      Me.lvSelectedMembers.Items.Remove(Me.lvSelectedMembers.SelectedItems.Item(0))

      ' Insert positions count on the list as it stands after the removal. With A, B, C and B at
      ' index 1, removing B leaves A, C. Inserting at 2 gives A, C, B (down), and inserting at 0
      ' gives B, A, C (up).
      If MoveUpOrDown = True Then
        'Insert one place higher to move the item up
        Me.lvSelectedMembers.Items.Insert(idxStart - 1, CType(SpareMember, ListViewItem))
      Else
        'Insert one place lower to move the item down
        Me.lvSelectedMembers.Items.Insert(idxStart + 1, CType(SpareMember, ListViewItem))
      End If

      'Re-sequence the list
      ResequenceFieldListOrder(Me, Me.lvSelectedMembers)

    End Sub

#End Region

  End Class

End Namespace
