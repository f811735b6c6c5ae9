Namespace BIAnalysis.Segmentation
''' <summary>
''' Scrollable surface that the segmentation views draw on. DocumentSize is the size of the drawn
''' levels; the scroll bars appear when it is larger than the control.
''' </summary>
Public Class SAScrollableControl
    Inherits UserControl

    Public Property DocumentSize() As Size
        Get
            Return Me.AutoScrollMinSize
        End Get
        Set(ByVal value As Size)
            Me.AutoScroll = Not value.IsEmpty
            Me.AutoScrollMinSize = value
        End Set
    End Property

End Class
End Namespace
