' Two button handlers record whether the dialog ended by OK or Cancel in mvarDialogOk, then close
' the form, so code that shows the dialog can read the outcome.
Imports System.Windows.Forms
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Error
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema



    Private Sub OnButtonOkClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Set before Close so the caller can read which button ended the dialog.
        mvarDialogOk = True
        Me.Close()
    End Sub

    Private Sub OnButtonCancelClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Cancel writes False explicitly, so a True left by an earlier OK is overwritten before
        ' this close.
        mvarDialogOk = False
        Me.Close()
    End Sub
End Class
End Namespace
