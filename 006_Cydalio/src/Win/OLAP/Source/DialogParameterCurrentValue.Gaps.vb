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

    End Class
End Namespace
