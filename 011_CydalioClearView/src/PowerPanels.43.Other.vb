' Left out (README): the rotation sliders' handler of another design: it sets 3-D rotation on the 2D PivotGraph (Settings.Chart3D, Chart3D), which holds neither; its wiring in InitializeComponent is dropped.

Imports Cydalio.Win.OLAP
Imports C1.Win.C1Chart

Partial Public Class PowerPanels

    ''' <summary>
    ''' Applies a rotation slider to the graph settings and the 3-D chart. Unlike the fill and
    ''' effect handlers, it does not check mvarFiregraph.
    ''' </summary>
    Private Sub OnGraph3DEffects(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oGraph As PivotGraph

        If mvarFirstPass = True Then Exit Sub
        If MySender Is Nothing Then Exit Sub

        oGraph = CType(Me.PivotGraph, PivotGraph)
        If oGraph Is Nothing Then Exit Sub

        ' Pie charts ignore all rotation input; the stored settings are left unchanged too.
        If oGraph.ChartGroups.Group0.ChartType = Chart2DTypeEnum.Pie Then Exit Sub

        ' Select Case True runs the first case whose sender matches by reference. Any other sender
        ' changes no setting but still reapplies the stored rotation below.
        Select Case True
            Case MySender Is Me.rnbRotationX
                Me.PivotGraph.Settings.Chart3D.View.RotationX = CInt(rnbRotationX.Value)
            Case MySender Is Me.rnbRotationY
                Me.PivotGraph.Settings.Chart3D.View.RotationY = CInt(rnbRotationY.Value)
            Case MySender Is Me.rnbRotationZ
                Me.PivotGraph.Settings.Chart3D.View.RotationZ = CInt(rnbRotationZ.Value)
        End Select

        ' All three stored angles are copied, so the live 3-D view always matches the settings,
        ' not just the changed axis.
        If Not oGraph.Chart3D Is Nothing Then
            Try
                oGraph.Chart3D.ChartArea.View.RotationX = oGraph.Settings.Chart3D.View.RotationX
                oGraph.Chart3D.ChartArea.View.RotationY = oGraph.Settings.Chart3D.View.RotationY
                oGraph.Chart3D.ChartArea.View.RotationZ = oGraph.Settings.Chart3D.View.RotationZ
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
