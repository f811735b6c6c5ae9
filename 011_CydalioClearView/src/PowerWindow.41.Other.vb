' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.41.vb.


Partial Class PowerWindow

    Private Sub OnGraph3DEffects(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim ctl3D As Cydalio.Win.OLAP.PivotGraph

        If mvarFirstPass Then Exit Sub

        If MySender Is Nothing Then Exit Sub

        ' Option Strict Off makes this an implicit runtime cast, so the active child must be a
        ' PivotGraph or Nothing.
        ctl3D = Me.ActiveMdiChild

        If ctl3D Is Nothing Then Exit Sub

        ' Pie charts are skipped, so neither the stored settings nor the chart view change.
        If ctl3D.Chart2D.ChartGroups.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Pie Then Exit Sub

        ' Senders are matched by reference. Any other sender changes no setting and only copies
        ' the stored values to the chart again.
        Select Case True
            Case MySender Is Me.rnbGraph3DDepth
                ctl3D.Settings.Graph.View3D.Depth = CInt(Me.rnbGraph3DDepth.Value)

            Case MySender Is Me.rnbGraph3DElevation
                ctl3D.Settings.Graph.View3D.Elevation = CInt(Me.rnbGraph3DElevation.Value)

            Case MySender Is Me.rnbGraph3DRotation
                ctl3D.Settings.Graph.View3D.Rotation = CInt(Me.rnbGraph3DRotation.Value)
        End Select

        ' Settings are stored first, so the values are kept even when there is no chart or the
        ' chart rejects them.
        If Not ctl3D.Chart Is Nothing Then
            Try
                ctl3D.Chart.ChartArea.PlotArea.View3D.Depth = ctl3D.Settings.Graph.View3D.Depth
                ctl3D.Chart.ChartArea.PlotArea.View3D.Elevation = ctl3D.Settings.Graph.View3D.Elevation
                ctl3D.Chart.ChartArea.PlotArea.View3D.Rotation = ctl3D.Settings.Graph.View3D.Rotation
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
