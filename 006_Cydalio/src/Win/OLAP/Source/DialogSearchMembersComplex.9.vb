Imports Cydalio.Connectors.Olap
Imports C1.Win.C1InputPanel

Imports Cydalio.Win.Controls
Imports System.Windows.Forms

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'private member variables

    'store the owner

    'store the option if this dialog "find" instead of "filter" (implies filter=true tho)

    'store whether this is the first time the code is passed
#Region "Private functions"
    'Shifted here otherwise the checkstates are lost
    Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' Any failure, such as the column not existing yet, is ignored.
        Try
            'resize the columns
            lvSelectedMembers.Columns(0).Width = Me.lvSelectedMembers.Width - 16
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnButtonCancelClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
        mvarDialogOk = False
    End Sub

    Private Sub OnButtonHelpClick(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

#End Region
End Class
End Namespace
