Namespace BIAnalysis.RankStability
    ' Members of RankQuadrantGraph that its pieces use and that no file holds: written from them.
    Partial Public Class RankQuadrantGraph

        ' Set when a change has asked for a redraw.
        Private RedrawSuspended As Boolean
        Private bBypassRebuildChart As Boolean

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

    End Class
End Namespace
