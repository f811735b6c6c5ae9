' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.41.vb.


Partial Class PowerWindow

    ''' <summary>
    ''' Colours the active chart with the foreground fill value, first on every data series' line
    ''' and then on the chart area's fore colour, both inside one Try so a failure in either part is
    ''' swallowed.
    ''' </summary>
    Private Sub OnRNBFillStyle(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim C1Pivot As Cydalio.Win.OLAP.PivotGraph
        Dim oChartDataSeries As C1.Win.C1Chart.ChartDataSeries

        If Me.mvarFirstPass Then Exit Sub

        ' The flag is set only by this handler but is also read by the brightness handler, so both
        ' return at once while a fill is being applied.
        If mvarFiregraph Then Exit Sub

        If MySender Is Nothing Then Exit Sub

        ' The active child is assigned without a cast, so a child that is not a PivotGraph makes
        ' the runtime conversion throw here.
        C1Pivot = Me.ActiveMdiChild
        If C1Pivot Is Nothing Then Exit Sub

        ' Cleared after the Try, so a failure while colouring does not leave later fill and effect
        ' changes blocked.
        mvarFiregraph = True

        Try
            If C1Pivot.Chart2D.ChartGroups.ChartData.SeriesList.Count > 0 Then
                For Each oChartDataSeries In C1Pivot.Chart2D.ChartGroups.ChartData.SeriesList
                    ' Every series gets the same colour; there is no per-series value.
                    oChartDataSeries.LineStyle.Color = Me.rnbGraphForegroundFill.Value

                Next
            End If

            ' The chart area is coloured on its own, so series are still coloured when the chart
            ' is Nothing.
            If Not C1Pivot.Chart Is Nothing Then
                C1Pivot.Chart.ChartArea.Style.ForeColor = Me.rnbGraphForegroundFill.Value
            End If

        Catch ex As Exception
        End Try
        mvarFiregraph = False

    End Sub

    ''' <summary>
    ''' Switches the active chart's first visual effect on or off. Unlike the other two handlers, it
    ''' has no mvarFiregraph check.
    ''' </summary>
    Private Sub OnRCBVisualEffectsEnable(ByVal MySender As Object, ByVal e As EventArgs)
        Dim C1Pivot As Cydalio.Win.OLAP.PivotGraph

        If Me.mvarFirstPass Then Exit Sub

        If MySender Is Nothing Then Exit Sub

        'shouldn't enable all graphs, just active
        C1Pivot = Me.ActiveMdiChild
        If C1Pivot Is Nothing Then Exit Sub

        ' The gradient checkbox switches the whole first effect item on or off.
        C1Pivot.VisualEffects.Items(0).Enabled = Me.rcbGraphColorGradiate.Checked

        ' This runs only after Enabled is set, so it sees the new state.
        Call UpdateActiveMDIChildDataTables()
    End Sub

    ''' <summary>
    ''' Copies one slider value into the active chart's first visual effect, choosing the property
    ''' by matching the sender. A sender that matches nothing changes no property.
    ''' </summary>
    Private Sub OnRNBVisualEffectsBrightnessValueChanged(ByVal MySender As Object, ByVal e As EventArgs)
        Dim PivotObj As Cydalio.Win.OLAP.PivotGraph

        If Me.mvarFirstPass Then Exit Sub

        ' This handler only reads the flag and never sets it.
        If mvarFiregraph Then Exit Sub

        If MySender Is Nothing Then Exit Sub

        PivotObj = Me.ActiveMdiChild
        If PivotObj Is Nothing Then Exit Sub


        ' While the effect is disabled, slider changes are dropped, not stored.
        If Not PivotObj.VisualEffects.Items(0).Enabled Then Exit Sub

        ' Any exception from a setter is swallowed, so a value the effect rejects is dropped
        ' without a message.
        Try
            Select Case True
                Case MySender Is Me.rnbGraphShadowOffset
                    ' CInt rounds halves to even: 2.5 gives 2 and 3.5 gives 4.
                    PivotObj.VisualEffects.Items(0).Shadow.Offset = CInt(Me.rnbGraphShadowOffset.Value)

                Case MySender Is Me.rnbGraphShadowAngle
                    PivotObj.VisualEffects.Items(0).Shadow.Angle = CInt(Me.rnbGraphShadowAngle.Value)

                Case MySender Is Me.rnbGraphShadowOpacity
                    PivotObj.VisualEffects.Items(0).Shadow.Opacity = CInt(Me.rnbGraphShadowOpacity.Value)

                Case MySender Is Me.rnbGraphBrightness
                    ' CSng keeps fractions, so 0.75 stays 0.75. The offset, angle and opacity
                    ' fields go through CInt and lose their fractions.
                    PivotObj.VisualEffects.Items(0).Brightness = CSng(Me.rnbGraphBrightness.Value)

                Case MySender Is Me.rnbGraphLightingIntensity
                    PivotObj.VisualEffects.Items(0).Lighting.Intensity = CSng(Me.rnbGraphLightingIntensity.Value)

                Case MySender Is Me.rnbGraphLightingContrast
                    PivotObj.VisualEffects.Items(0).Lighting.Contrast = CSng(Me.rnbGraphLightingContrast.Value)

                Case MySender Is Me.rnbGraphGradientStrength
                    PivotObj.VisualEffects.Items(0).Gradient.Strength = CSng(Me.rnbGraphGradientStrength.Value)

                Case MySender Is Me.rnbGraphGradientAngle
                    PivotObj.VisualEffects.Items(0).Gradient.Angle = CInt(Me.rnbGraphGradientAngle.Value)

                Case MySender Is Me.rnbGraphBevelWidth
                    PivotObj.VisualEffects.Items(0).Bevel.Width = CSng(Me.rnbGraphBevelWidth.Value)

                Case MySender Is Me.rnbGraphBevelHeight
                    PivotObj.VisualEffects.Items(0).Bevel.Height = CSng(Me.rnbGraphBevelHeight.Value)

                Case MySender Is Me.rnbGraphBevelDepth
                    PivotObj.VisualEffects.Items(0).Bevel.Depth = CSng(Me.rnbGraphBevelDepth.Value)

                Case MySender Is Me.rnbGraphBevelSoftness
                    PivotObj.VisualEffects.Items(0).Bevel.Softness = CSng(Me.rnbGraphBevelSoftness.Value)

                Case MySender Is Me.rnbGraphBevelTransparency
                    PivotObj.VisualEffects.Items(0).Bevel.Transparency = CSng(Me.rnbGraphBevelTransparency.Value)
            End Select

        Catch ex As Exception
        End Try

    End Sub

End Class
