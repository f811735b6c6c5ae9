' Ribbon tool-setting handlers that copy values from number boxes and a check box onto the form's
' pivot graph. Each handler does nothing while mvarFirstPass is set, when the sender is Nothing,
' or when there is no PivotGraph. Turning visual effects on or off writes the flag to the first
' chart group and then calls SetVisualEffectsControls, so the effect groups' enabled state follows
' the flag. Effect values are applied only while that flag is on.
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Chart

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''this variable controls the loading of the graph and prevents it from unnecessarily loading 
    ''any time a graph property is changed -otherwise the ui would update frequently 
    ''and the user experience would be poor

#Region " Tools Settings Events"
    Private Sub OnRNBFillStyle(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oGraph As PivotGraph

        If mvarFirstPass = True Then Exit Sub
        ' mvarFiregraph is set below while values are being applied, so a change raised during
        ' that update exits here instead of re-entering.
        If mvarFiregraph Then Exit Sub
        If MySender Is Nothing Then Exit Sub

        oGraph = Me.PivotGraph
        If oGraph Is Nothing Then Exit Sub

        mvarFiregraph = True

        Try
            If oGraph.ChartGroups.Group0.ChartData.SeriesList.Count > 0 Then
                ' The alpha box's value is converted to Double and written to the fill opacity of
                ' every series in chart group 0.
                For Each oSeries As ChartDataSeries In oGraph.ChartGroups.Group0.ChartData.SeriesList
                    oSeries.FillStyle.Opacity = CDbl(RNBGraph2DAlpha.Value)
                Next
            End If

            ' When a 3D graph exists, it gets the same opacity, set on its chart area style.
            If Not Me.PivotGraph3D Is Nothing Then Me.PivotGraph3D.Chart3D.ChartArea.Style.Opacity = CDbl(RNBGraph2DAlpha.Value)
        Catch ex As Exception
        End Try

        ' The empty Catch swallows failures, so the flag is always cleared here even if one of the
        ' assignments throws.
        mvarFiregraph = False
    End Sub


    Private Sub OnRCBVisualEffectsEnable(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oGraph As PivotGraph

        If mvarFirstPass = True Then Exit Sub
        If MySender Is Nothing Then Exit Sub

        oGraph = Me.PivotGraph
        If oGraph Is Nothing Then Exit Sub

        oGraph.Chart.ChartGroups(0).UseVisualEffects = rcbVisualEffectsEnable.Checked
        ' The check box value is stored before the refresh, because SetVisualEffectsControls reads
        ' UseVisualEffects from the chart to decide which groups to enable.
        SetVisualEffectsControls()
    End Sub

    Private Sub OnRNBVisualEffectsBrightnessValueChanged(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oGraph As PivotGraph

        If Me.mvarFirstPass Then Exit Sub
        If mvarFiregraph Then Exit Sub
        If MySender Is Nothing Then Exit Sub

        oGraph = Me.PivotGraph
        If oGraph Is Nothing Then Exit Sub

        ' Changes are ignored while effects are off, so values edited then are not pushed to the
        ' chart.
        If Not oGraph.Chart.ChartGroups(0).UseVisualEffects Then Exit Sub

        Try

            ' Select Case True runs the first branch whose control is the sender, so each box
            ' writes only its own property, and a sender not listed changes nothing. CInt rounds
            ' to the nearest integer, with halves going to the even number (2.5 becomes 2, 3.5
            ' becomes 4). CSng keeps the fraction.
            Select Case True
                Case MySender Is Me.rnbShapeCornerRadius
                    oGraph.Chart.ChartGroups(0).Shape.CornerRadius = CInt(rnbShapeCornerRadius.Value)
                Case MySender Is Me.rnbShapeBorderWidth
                    oGraph.Chart.ChartGroups(0).Shape.BorderWidth = CInt(rnbShapeBorderWidth.Value)
                Case MySender Is Me.rnbShapeAngle
                    oGraph.Chart.ChartGroups(0).Shape.Angle = CInt(rnbShapeAngle.Value)
                Case MySender Is Me.rnbVisualEffectsOpacity
                    oGraph.Chart.ChartGroups(0).Opacity = CSng(rnbVisualEffectsOpacity.Value)
                Case MySender Is Me.rnbVisualEffectsBrightness
                    oGraph.Chart.ChartGroups(0).Lighting.Brightness = CSng(rnbVisualEffectsBrightness.Value)
                Case MySender Is Me.rnbVisualEffectsContrast
                    oGraph.Chart.ChartGroups(0).Lighting.Contrast = CSng(rnbVisualEffectsContrast.Value)
                Case MySender Is Me.rnbGradientIntensity
                    oGraph.Chart.ChartGroups(0).Gradient.Intensity = CSng(rnbGradientIntensity.Value)
                Case MySender Is Me.rnbGradientAngle
                    oGraph.Chart.ChartGroups(0).Gradient.Angle = CInt(rnbGradientAngle.Value)
                Case MySender Is Me.rnbShadowOffsetX
                    oGraph.Chart.ChartGroups(0).Shadow.OffsetX = CSng(rnbShadowOffsetX.Value)
                Case MySender Is Me.rnbShadowOffsetY
                    oGraph.Chart.ChartGroups(0).Shadow.OffsetY = CSng(rnbShadowOffsetY.Value)
                Case MySender Is Me.rnbShadowBlur
                    oGraph.Chart.ChartGroups(0).Shadow.Blur = CSng(rnbShadowBlur.Value)
                Case MySender Is Me.rnbShadowTransparency
                    oGraph.Chart.ChartGroups(0).Shadow.Transparency = CSng(rnbShadowTransparency.Value)
                Case MySender Is Me.rnbShadowDepth
                    oGraph.Chart.ChartGroups(0).Shadow.Depth = CSng(rnbShadowDepth.Value)
            End Select

        Catch ex As Exception
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' The visual effect groups can be edited only while the graph's first chart group uses visual
    ''' effects; the switch itself stays enabled.
    ''' </summary>
    Private Sub SetVisualEffectsControls()
        Dim oGraph As PivotGraph = Me.PivotGraph
        ' AndAlso skips reading the chart when there is no graph, so all six groups are disabled
        ' in that case.
        Dim IsEnabled As Boolean = oGraph IsNot Nothing AndAlso oGraph.Chart.ChartGroups(0).UseVisualEffects

        RGVisualEffectsColors.Enabled = IsEnabled
        RGVisualEffectsEdge.Enabled = IsEnabled
        RGVisualEffectsShadow.Enabled = IsEnabled
        RGVisualEffectsLight.Enabled = IsEnabled
        RGVisualEffectsGradient.Enabled = IsEnabled
        RGVisualEffectsShape.Enabled = IsEnabled
    End Sub

End Class
