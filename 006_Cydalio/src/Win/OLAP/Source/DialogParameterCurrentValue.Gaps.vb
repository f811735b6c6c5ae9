Namespace Win.OLAP.Source
    ' Members that the constructor of DialogParameterCurrentValue calls and no piece holds.
    Partial Public Class DialogParameterCurrentValue

        ' An error while preparing the dialog is shown to the user; the dialog still opens.
        Private Sub HandleException(ByVal MyException As Exception)
            MessageBox.Show(MyException.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Sub

        Private Sub SetDefaultCursor()
            Me.Cursor = Cursors.Default
        End Sub

        ' Accept takes the value typed in the current value box; the constructor hides the status
        ' bar that holds the buttons, so Enter accepts and Escape cancels from the keyboard.
        Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
            mvarCurrentValue = txtCurrentValue.Text.Trim()
            mvarDialogOk = True
            Me.Close()
        End Sub

        Private Sub OnFormKeyDown(ByVal MySender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode = Keys.Enter Then
                OnButtonOkClick(Nothing, EventArgs.Empty)
            ElseIf e.KeyCode = Keys.Escape Then
                OnButtonCancelClick(Nothing, EventArgs.Empty)
            End If
        End Sub

    End Class
End Namespace
