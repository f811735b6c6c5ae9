Public Class HostTextBox
    Inherits C1.Win.C1InputPanel.InputControlHost

    Public ReadOnly Property TextBox() As System.Windows.Forms.TextBox
        Get
            ' Throws InvalidCastException if the hosted control is not a TextBox; Nothing
            ' passes through.
            Return CType(Me.Control, System.Windows.Forms.TextBox)
        End Get
    End Property
End Class
