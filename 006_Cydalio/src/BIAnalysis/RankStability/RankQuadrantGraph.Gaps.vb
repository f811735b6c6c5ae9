Namespace BIAnalysis.RankStability
    ' Members of RankQuadrantGraph that its pieces use and that no file holds, written from them, and the plain paint
    ' of its drawing surface.
    Partial Public Class RankQuadrantGraph

        ' Set when a change has asked for a redraw.
        Private RedrawSuspended As Boolean
        Private bBypassRebuildChart As Boolean

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Paints the four quadrants in their colours with their captions, then a dot for each member: across by its
        ''' relative rank (rank 1 furthest right, the high ranks), down by its stability rank (centred when all are
        ''' equal); each member keeps the bounds it was drawn in and the quadrant its dot fell in. (The first commit's
        ''' OnMePaint and DrawCaptions paint a point list of another design: RankQuadrantGraph.4.Other, .5.Other.)
        ''' </summary>
        Private Sub OnContainerPaint(ByVal MySender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles RankAnalysisContainerControl.Paint
            Dim MyArea As Rectangle = Me.RankAnalysisContainerControl.ClientRectangle
            Dim MyHalf As New SizeF(MyArea.Width / 2.0F, MyArea.Height / 2.0F)
            mvarTopLeftRect = New RectangleF(New PointF(0, 0), MyHalf)
            mvarTopRightRect = New RectangleF(New PointF(MyHalf.Width, 0), MyHalf)
            mvarBottomLeftRect = New RectangleF(New PointF(0, MyHalf.Height), MyHalf)
            mvarBottomRightRect = New RectangleF(New PointF(MyHalf.Width, MyHalf.Height), MyHalf)
            Dim MyQuadrants As RectangleF() = {mvarTopLeftRect, mvarTopRightRect, mvarBottomLeftRect, mvarBottomRightRect}
            Dim MyColors As Color() = {Me.LowHighColor, Me.HighHighColor, Me.LowLowColor, Me.HighLowColor}
            Dim MyCaptions As String() = {"Low Rank/High Stability", "High Rank/High Stability", "Low Rank/Low Stability", "High Rank/Low Stability"}
            For i As Integer = 0 To 3
                Using MyBrush As New SolidBrush(MyColors(i))
                    e.Graphics.FillRectangle(MyBrush, MyQuadrants(i))
                End Using
                Me.DrawText(e.Graphics, MyCaptions(i), Rectangle.Round(New RectangleF(MyQuadrants(i).X, If(i < 2, MyQuadrants(i).Y, MyQuadrants(i).Bottom - 20), MyQuadrants(i).Width, 20)))
            Next
            If Me.RSMembers.Count = 0 Then Exit Sub
            Dim MyMinStability As Double = Me.RSMembers.Min(Function(m) m.StabilityRank)
            Dim MyMaxStability As Double = Me.RSMembers.Max(Function(m) m.StabilityRank)
            Dim MyMaxRank As Integer = Math.Max(2, Me.RSMembers.Max(Function(m) m.RelativeRank))
            For Each MyMember As IRSMember In Me.RSMembers
                Dim MyX As Double = 20 + (MyArea.Width - 40) * (MyMaxRank - MyMember.RelativeRank) / (MyMaxRank - 1)
                Dim MyY As Double = If(MyMaxStability = MyMinStability, MyHalf.Height, 30 + (MyArea.Height - 60) * (MyMember.StabilityRank - MyMinStability) / (MyMaxStability - MyMinStability))
                MyMember.Bounds = New RectangleF(CSng(MyX) - 4, CSng(MyY) - 4, 8, 8)
                MyMember.Quadrant = CType(Array.FindIndex(MyQuadrants, Function(q) q.Contains(CSng(MyX), CSng(MyY))) + 1, RSQuadrantEnum)
                e.Graphics.FillEllipse(Brushes.Black, MyMember.Bounds)
            Next
        End Sub

    End Class
End Namespace
