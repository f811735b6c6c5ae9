' Maps keyboard shortcuts on the dialog to its buttons: Enter runs the OK handler, Escape the
' Cancel handler and F1 the Help handler.
Partial Class DialogCubeConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    Private Sub DialogPopupCreateFile_KeyDown(ByVal MySender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Dim k As Keys = e.KeyCode

        If k = Keys.Enter Then

            ' Enter is ignored while OK is disabled, so the key cannot skip the button's enabled
            ' check.
            If Not ButtonOK.Enabled Then

                Exit Sub

            End If

            OnButtonOkClick(Nothing, EventArgs.Empty)

        ElseIf k = Keys.Escape Then

            OnButtonCancelClick(Nothing, EventArgs.Empty)

        ElseIf k = Keys.F1 Then

            OnButtonHelpClick(Nothing, EventArgs.Empty)

        End If

    End Sub


End Class
