Imports System.Drawing

Namespace BIAnalysis.RankStability
    ' Members of RankAnalysisControl that the rank analysis form (011 RankAnalysis.designer.vb,
    ' RankAnalysis.2.vb) sets under these names.
    Partial Public Class RankAnalysisControl

        ''' <summary>
        ''' The first colour of the background gradient (BackColor1).
        ''' </summary>
        Public Property BackColorGradientBegin() As Color
            Get
                Return Me.BackColor1
            End Get
            Set(ByVal Value As Color)
                Me.BackColor1 = Value
            End Set
        End Property

        ''' <summary>
        ''' The second colour of the background gradient (BackColor2).
        ''' </summary>
        Public Property BackColorGradientEnd() As Color
            Get
                Return Me.BackColor2
            End Get
            Set(ByVal Value As Color)
                Me.BackColor2 = Value
            End Set
        End Property

        ''' <summary>
        ''' The scrolled size of the drawing (CustomScrollArea).
        ''' </summary>
        Public Property ContentSize() As Size
            Get
                Return Me.CustomScrollArea
            End Get
            Set(ByVal Value As Size)
                Me.CustomScrollArea = Value
            End Set
        End Property

        ''' <summary>
        ''' The scrolled offset of the drawing (CustomScrollPosition).
        ''' </summary>
        Public Property DisplayOffset() As Point
            Get
                Return Me.CustomScrollPosition
            End Get
            Set(ByVal Value As Point)
                Me.CustomScrollPosition = Value
            End Set
        End Property

        ''' <summary>
        ''' Whether a legend is wanted; the control draws none, so the setting is only kept.
        ''' </summary>
        Public Property ShowLegend() As Boolean

        ''' <summary>
        ''' The tooltip the host form hands over; the control's own C1SuperTooltip still comes
        ''' from the host through ISuperToolTip.
        ''' </summary>
        Public Property SuperToolTip() As C1.Win.C1SuperTooltip.C1SuperTooltip

    End Class
End Namespace
