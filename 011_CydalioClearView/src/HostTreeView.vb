Public Class HostTreeView
    Inherits C1.Win.C1InputPanel.InputControlHost
    Public ReadOnly Property TreeView() As System.Windows.Forms.TreeView
        Get
            ' Throws InvalidCastException if the hosted control is not a TreeView; Nothing
            ' passes through.
            Return CType(Me.Control, System.Windows.Forms.TreeView)
        End Get
    End Property
End Class
