Namespace BIAnalysis.RankStability
''' <summary>
''' Scrollable surface that the rank analysis views draw on. CustomScrollArea is the scrolled
''' size and CustomScrollPosition the scrolled offset, both in positive coordinates.
''' </summary>
Public Class RankAnalysisScrollableControl
    Inherits UserControl

    Public Property CustomScrollArea() As Size
        Get
            Return Me.AutoScrollMinSize
        End Get
        Set(ByVal value As Size)
            Me.AutoScroll = Not value.IsEmpty
            Me.AutoScrollMinSize = value
        End Set
    End Property

    Public Property CustomScrollPosition() As Point
        Get
            Return New Point(-Me.AutoScrollPosition.X, -Me.AutoScrollPosition.Y)
        End Get
        Set(ByVal value As Point)
            Me.AutoScrollPosition = value
        End Set
    End Property

End Class
End Namespace
