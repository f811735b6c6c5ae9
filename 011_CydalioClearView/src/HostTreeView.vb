Public Class HostTreeView
    Inherits C1.Win.C1InputPanel.InputControlHost
    ' The host makes the control it hosts (without it the designer's host held none).
    Public Sub New()
        MyBase.New(New System.Windows.Forms.TreeView())
    End Sub
    Public ReadOnly Property TreeView() As System.Windows.Forms.TreeView
        Get
            ' Throws InvalidCastException if the hosted control is not a TreeView; Nothing
            ' passes through.
            Return CType(Me.Control, System.Windows.Forms.TreeView)
        End Get
    End Property
End Class
