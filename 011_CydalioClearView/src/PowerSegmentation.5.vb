' Routes Enter, Escape and F1 key presses to the OK, Cancel and Help click handlers, calling each
' directly with a Nothing sender and empty event arguments.
Imports Cydalio.Win.Graphics
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.DataAccess
Imports Cydalio.Common
Imports Cydalio.Analysis

Partial Public Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " OLAP Cubes/MemberTreeRibbon Event Handler "



#End Region

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim MyKey As Keys
        MyKey = e.KeyCode
        If (MyKey = Keys.Enter) Then
            ' Enter acts only while OK is enabled, so the key cannot skip whatever keeps OK
            ' disabled.
            If ButtonOK.Enabled Then
                OnButtonOkClick(Nothing, EventArgs.Empty)
            End If
        ElseIf (MyKey = Keys.Escape) Then
            ' Escape and F1 run regardless of button state.
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf (MyKey = Keys.F1) Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If
    End Sub
End Class
