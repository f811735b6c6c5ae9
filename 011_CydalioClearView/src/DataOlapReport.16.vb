' Context-menu handlers for this ListView-based report delete the selected rows, select every row,
' or move a single selected row one place up or down. Delete and move both finish by calling
' mvarOwner.UpdateData(True), while select-all changes only selection.
Imports Cydalio.Common

Partial Public Class DataOlapReport
    Inherits ListView
    Implements ISuperToolTip, IColorSchema, IImageList

#Region "Members Declaration"

#End Region

#Region "Private Functions"

#Region "Database"


    'Menus

    Private Sub OnMenuDelete(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDelete.Click
        ' Repainting is suspended during removal; EndUpdate sits outside the Try, so it still runs
        ' when a removal throws and the exception is swallowed.
        Me.BeginUpdate()
        Try
            If Me.Items IsNot Nothing AndAlso Me.Items.Count > 0 AndAlso Me.SelectedItems.Count > 0 Then
                Dim lvi As ListViewItem
                For Each lvi In Me.SelectedItems
                    Me.Items.Remove(lvi)
                Next
            End If
        Catch ex As Exception
        End Try
        Me.EndUpdate()
        ' The owner is refreshed even when nothing was selected or removed.
        mvarOwner.UpdateData(True)
    End Sub

    Private Sub MenuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSelectAll.Click
        Try
            If Me.Items Is Nothing Then Exit Sub
            If Me.Items.Count <= 0 Then Exit Sub
            Dim lvi As ListViewItem
            For Each lvi In Me.Items
                lvi.Selected = True
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

#End Region

    Private Sub MenuMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMoveDown.Click
        Me.MoveUpDown(False)
    End Sub

    Private Sub MenuMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMoveUp.Click
        Me.MoveUpDown(True)
    End Sub


    Private Sub MoveUpDown(ByVal MoveUp As Boolean)
        Dim o As Object
        Dim i As Integer
        Dim [next] As ListViewItem
        ' Only acts when exactly one item is selected and it can move that way. The owner is
        ' still refreshed otherwise.
        If Me.SelectedItems.Count = 1 AndAlso Not (MoveUp AndAlso Me.SelectedItems(0).Index = 0) AndAlso Not (Not MoveUp AndAlso Me.SelectedItems(0).Index = Me.Items.Count - 1) Then
            o = Me.SelectedItems(0).Clone
            i = Me.SelectedItems(0).Index
            Me.Items.Remove(Me.SelectedItems(0))
            If MoveUp Then
                ' Example: the row at index 3 is removed, then inserted at 2, landing above its
                ' former upper neighbour.
                [next] = Me.Items.Insert(i - 1, CType(o, ListViewItem))
            Else
                ' Example: after removing index 3, the old index 4 shifts to 3, so inserting at 4
                ' places the row just below it.
                [next] = Me.Items.Insert(i + 1, CType(o, ListViewItem))
            End If
        End If
        mvarOwner.UpdateData(True)
    End Sub

End Class
