Public Class HostTextBox
    Inherits C1.Win.C1InputPanel.InputControlHost
    ' The host makes the control it hosts (without it the designer's host held none).
    Public Sub New()
        MyBase.New(New System.Windows.Forms.TextBox())
    End Sub

    Public ReadOnly Property TextBox() As System.Windows.Forms.TextBox
        Get
            ' Throws InvalidCastException if the hosted control is not a TextBox; Nothing
            ' passes through.
            Return CType(Me.Control, System.Windows.Forms.TextBox)
        End Get
    End Property
End Class
