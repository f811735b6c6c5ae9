' Handles the list's context-menu commands: deleting the selected rows, checking every row, and
' moving one selected row up or down one place. Delete and move finish by calling the owner's
' UpdateData(False) so the owner reflects the changed list, while select-all only changes check
' marks.
#Region "Imports"

Imports System.Runtime.InteropServices
Imports System.ComponentModel

Imports C1.Win.C1FlexGrid

Imports Lormetro.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Forms
Imports Cydalio.Common.Classes

Imports Cydalio.Connectors.Report
Imports Cydalio.Connectors.Olap

#End Region

Partial Class DataRankAnalysis
    Inherits ListView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

#Region " Private Variables "

#End Region

#Region " Public Methods "


#End Region

#Region " MenuItem Click Events "

    Private Sub OnMenuDelete(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDelete.Click

        ' Redraw is suspended while rows are removed; EndUpdate sits in Finally so drawing resumes
        ' even on an early exit.
        Me.BeginUpdate()

        Try
            ' Exiting here still runs the Finally block, but the UpdateData call below is skipped.
            If Me.Items Is Nothing Then Exit Sub
            If Me.Items.Count <= 0 Then Exit Sub

            If Me.SelectedItems.Count > 0 Then
                For Each Item As ListViewItem In Me.SelectedItems
                    Me.Items.Remove(Item)
                Next
            End If

        Catch ex As Exception

        Finally
            Me.EndUpdate()
        End Try

        ' Reached after any delete that passes the empty checks, even when nothing was selected.
        mvarOwner.UpdateData(False)

    End Sub

    Private Sub MenuSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSelectAll.Click

        Try
            If Me.Items Is Nothing Then Exit Sub
            If Me.Items.Count <= 0 Then Exit Sub

            For Each Item As ListViewItem In Me.Items
                Item.Checked = True
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuMoveDown.Click
        MoveUpDown(False)
    End Sub

    Private Sub MenuMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuMoveUp.Click
        MoveUpDown(True)
    End Sub

    Private Sub MoveUpDown(ByVal MoveUp As Boolean)
        Dim Index As Integer
        Dim IsSingle As Boolean

        ' True only for exactly one selected item that is not already at the end it moves towards;
        ' with five items, moving down the item at index 4 is refused.
        IsSingle = (Me.SelectedItems.Count = 1) AndAlso _
                   Not (MoveUp AndAlso Me.SelectedItems(0).Index = 0) AndAlso _
                   Not (Not MoveUp AndAlso Me.SelectedItems(0).Index = Me.Items.Count - 1)

        If IsSingle Then

            ' A clone is inserted because the original is removed. After removal, indices shift:
            ' with A B C D E, moving C (index 2) down removes it and inserts at 3, giving A B D C
            ' E.
            Dim MyItem As Object = Me.SelectedItems(0).Clone()
            Index = Me.SelectedItems(0).Index

            Me.Items.Remove(Me.SelectedItems(0))

            If MoveUp Then
                Me.Items.Insert(Index - 1, CType(MyItem, ListViewItem))
            Else
                Me.Items.Insert(Index + 1, CType(MyItem, ListViewItem))
            End If

        End If

        ' Called whether or not a move happened.
        mvarOwner.UpdateData(False)

    End Sub

#End Region

#Region " Interfaces (IColorSchema) "

    <Browsable(False)> _
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' The value always comes from the owner (the designer the list belongs to), and assigning it has no
            ' effect.
            Return CType(mvarOwner, IColorSchema).ColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)

        End Set
    End Property

#End Region

End Class
