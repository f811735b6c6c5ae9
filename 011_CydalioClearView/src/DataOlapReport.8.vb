' Lets the user pick members through a search dialog and turns the accepted search conditions into
' a member. That member either overwrites the remembered selected list item or is appended as a
' new item. Nothing changes unless the dialog is accepted with a defined filter and at least one
' condition.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Olap.Source
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Common.MyException.Excel
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.MyException

Partial Public Class DataOlapReport

    Inherits ListView

    Private Sub OnReplaceMember(ByRef MyOwner As Object)
        Dim filter As FilterOptionEnum
        Dim DiologSearchMembersComplex As DialogSearchMembersComplex
        Dim sCriteria As SearchConditions
        Dim p As CVMember
        Dim li As ListViewItem

        If MyOwner Is Nothing Then Return

        DiologSearchMembersComplex = DialogSearchMembersComplex.CreateInstance(MyOwner, Me.FindForm)
        If DiologSearchMembersComplex Is Nothing Then Return

        sCriteria = Nothing
        filter = FilterOptionEnum.NotDefined
        ' The filter and conditions are read inside the block because the dialog is disposed at
        ' its end.
        Using DiologSearchMembersComplex
            DiologSearchMembersComplex.ShowDialog(Me)
            If DiologSearchMembersComplex.Accepted Then
                filter = DiologSearchMembersComplex.ShoppingListFilter
                sCriteria = DiologSearchMembersComplex.SearchConditions
            End If
        End Using
        ' Cancelling leaves the filter at NotDefined, so only an accepted dialog gets past here.
        If filter = FilterOptionEnum.NotDefined Then Return

        If sCriteria IsNot Nothing AndAlso sCriteria.Count > 0 Then
            p = CVMember.CreateInstance(MyOwner, sCriteria)
            If p IsNot Nothing Then
                ' An item with no ListView has been removed from its list, so a new item is added
                ' instead of editing it.
                If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                    mvarSelectedListMember.ImageIndex = 84
                    mvarSelectedListMember.Text = p.ToString
                    mvarSelectedListMember.Tag = p
                    mvarSelectedListMember.Selected = True
                Else
                    li = New ListViewItem
                    li.ImageIndex = 84
                    li.Text = p.ToString
                    li.Tag = p
                    li.Selected = True
                    Me.Items.Add(li)
                End If
            End If
        End If
    End Sub

End Class
