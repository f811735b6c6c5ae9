' Maps the dialog's keys to its button handlers: Return confirms, F1 opens help and Escape
' cancels, each by calling that button's click handler with no sender and empty event args.
Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports Cydalio.Common.Constants
Imports C1.Win.C1Command
Imports PowerPanels.Entities
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Classes
Imports Cydalio.Common.CI
Imports Cydalio.Common

Partial Public Class DialogOptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "KeyDown Events"

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Keys = e.KeyCode
        Dim CtrlDown As Boolean

        ' CtrlDown holds true only when Escape was pressed.
        CtrlDown = (KeyCode = System.Windows.Forms.Keys.Escape)
        If KeyCode = System.Windows.Forms.Keys.Return Then
            ' Return does nothing while OK is disabled, so the key cannot get past whatever
            ' disabled the button.
            If ButtonOK.Enabled Then
                OnButtonOkClick(Nothing, EventArgs.Empty)
            End If
        ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        ElseIf CtrlDown Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        End If

    End Sub

#End Region

End Class
