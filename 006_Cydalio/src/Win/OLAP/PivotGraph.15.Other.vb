' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Chart
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.Graph

Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph

' Moved out of PivotGraph.15.vb: SetGraphProperties as first written, for graph settings of another shape (ChartGroup/ChartGroup2,
' transparencies, light and shadow effects) that exist nowhere in this program; PivotGraph.Gaps.vb applies the settings 007 holds.

        Protected Overridable Sub SetGraphProperties()
            ' These three variables are reused by the Y2, transparency and label loops further
            ' down, rather than being declared inside each block.
            Dim chartAreaAxis As PivotGraphChartAreaAxis
            Dim dataSeries As ChartDataSeries
            Dim chartLabel As C1.Win.C1Chart.Label

            '#Return if no Graph then only error will be raised
            If Me.PivotGraphSetting Is Nothing Then Exit Sub

            ' The chart-type step has its own Try with an empty Catch. A missing ChartGroup or
            ' ChartGroup2, or a failing cast, skips only the remainder of this step, and styling
            ' still runs below.
            Try
                '#Graph 2d Type
                mvarGraph2dType = CType(Me.PivotGraphSetting.PivotGraphChart.ChartGroup.Graph2dType, Graph2dType)
                ' SetTypeAndStacking always applies group 0's type. Group 1 is typed from
                ' ChartGroup2 only for stack charts; otherwise it keeps whatever type it had
                ' before this call.
                SetTypeAndStacking(Me.ChartGroups.Group0, mvarGraph2dType)
                If IsStackChart = True Then
                    mvarGraph2dType2 = CType(Me.PivotGraphSetting.PivotGraphChart.ChartGroup2.Graph2dType, Graph2dType)
                    SetTypeAndStacking(Me.ChartGroups.Group1, mvarGraph2dType2)
                End If

            Catch ex As Exception

            End Try

            '#Pivot Graph Chart Group
            Try
                ' With no chart area, plot area, group collection or group 0, the method returns
                ' before any styling is applied. Any exception thrown later in this Try is
                ' swallowed by the empty outer Catch, and whatever was set before it stays in
                ' place.
                If Me.ChartArea Is Nothing Then Exit Sub
                If Me.ChartArea.PlotArea Is Nothing Then Exit Sub
                If Me.ChartGroups Is Nothing Then Exit Sub
                If Me.ChartGroups.Group0 Is Nothing Then Exit Sub

                '#Chart Style
                If Me.PivotGraphSetting.PivotGraphChart IsNot Nothing AndAlso Me.PivotGraphSetting.PivotGraphChart.PivotGraphStyle IsNot Nothing Then
                    ' Every style block follows one pattern. Colours, font, border colour and
                    ' border width are copied unchecked. Each enum-valued field is first reset to
                    ' a default, then overwritten only when the stored integer lies in the
                    ' accepted range, so a bad value falls back to the default rather than being
                    ' cast.
                    Dim chartStyle As PivotGraphStyle = Me.PivotGraphSetting.PivotGraphChart.PivotGraphStyle
                    Me.Style.BackColor = chartStyle.BackColor1
                    Me.Style.BackColor2 = chartStyle.BackColor2
                    Me.Style.Font = chartStyle.Font
                    Me.Style.ForeColor = chartStyle.ForeColor
                    Me.Style.Border.BorderStyle = BorderStyleEnum.None
                    ' For example, a stored BorderStyle of 12 leaves None, while 3 is cast to the
                    ' BorderStyleEnum member with value 3.
                    If Not (chartStyle.BorderStyle < 0 OrElse chartStyle.BorderStyle > 11) Then Me.Style.Border.BorderStyle = CType(chartStyle.BorderStyle, BorderStyleEnum)
                    Me.Style.Border.Color = chartStyle.BorderColor
                    Me.Style.Border.Thickness = chartStyle.BorderWidth
                    Me.Style.GradientStyle = GradientStyleEnum.None
                    If Not (chartStyle.Gradient < 0 OrElse chartStyle.Gradient > 10) Then Me.Style.GradientStyle = CType(chartStyle.Gradient, GradientStyleEnum)
                    Me.Style.HatchStyle = HatchStyleEnum.None
                    ' Hatch accepts -1 as well as 0 to 52. Every other enum field here has 0 as
                    ' its lower bound.
                    If Not (chartStyle.Hatch < -1 OrElse chartStyle.Hatch > 52) Then Me.Style.HatchStyle = CType(chartStyle.Hatch, HatchStyleEnum)
                    Me.Style.HorizontalAlignment = AlignHorzEnum.General
                    ' Alignment and rotation fall back to General, Center and Rotate0 when their
                    ' stored codes lie outside 0-4, 0-2 and 0-3 respectively.
                    If Not (chartStyle.Horizontal < 0 OrElse chartStyle.Horizontal > 4) Then Me.Style.HorizontalAlignment = CType(chartStyle.Horizontal, AlignHorzEnum)
                    Me.Style.VerticalAlignment = AlignVertEnum.Center
                    If Not (chartStyle.Vertical < 0 OrElse chartStyle.Vertical > 2) Then Me.Style.VerticalAlignment = CType(chartStyle.Vertical, AlignVertEnum)
                    Me.Style.Rotation = RotationEnum.Rotate0
                    If Not (chartStyle.Rotation < 0 OrElse chartStyle.Rotation > 3) Then Me.Style.Rotation = CType(chartStyle.Rotation, RotationEnum)

                    '#ChartGroup 0
                    Dim chartGroup As PivotGraphChartGroup = Me.PivotGraphSetting.PivotGraphChart.ChartGroup
                    ' Group 0 takes its bar cluster, hi-lo fill and pie values from ChartGroup
                    ' without range checks. This happens only when the chart style exists, because
                    ' this code sits inside that block. The plot-area bar and pie blocks below may
                    ' overwrite several of these values.
                    If chartGroup IsNot Nothing Then
                        Me.ChartGroups.Group0.Bar.ClusterWidth = chartGroup.ClusterWidth
                        Me.ChartGroups.Group0.Bar.ClusterOverlap = chartGroup.ClusterOverlap
                        Me.ChartGroups.Group0.HiLoData.FillFalling = chartGroup.FillFalling
                        Me.ChartGroups.Group0.HiLoData.FillTransparent = chartGroup.FillTransparent
                        Me.ChartGroups.Group0.Pie.OtherOffset = chartGroup.Offset
                        Me.ChartGroups.Group0.Pie.InnerRadius = chartGroup.InnerRadius
                        Me.ChartGroups.Group0.Pie.Start = chartGroup.Start
                        Me.ChartGroups.Group0.Pie.ThresholdValue = chartGroup.ThresholdValue
                    End If

                    '#ChartGroup 1
                    chartGroup = Me.PivotGraphSetting.PivotGraphChart.ChartGroup2
                    ' Group 1 is styled from ChartGroup2 whenever that setting is present, even
                    ' when the chart is not a stack chart and group 1 was therefore never typed
                    ' above.
                    If chartGroup IsNot Nothing Then
                        Me.ChartGroups.Group1.Bar.ClusterWidth = chartGroup.ClusterWidth
                        Me.ChartGroups.Group1.Bar.ClusterOverlap = chartGroup.ClusterOverlap
                        Me.ChartGroups.Group1.HiLoData.FillFalling = chartGroup.FillFalling
                        Me.ChartGroups.Group1.HiLoData.FillTransparent = chartGroup.FillTransparent
                        Me.ChartGroups.Group1.Pie.OtherOffset = chartGroup.Offset
                        Me.ChartGroups.Group1.Pie.InnerRadius = chartGroup.InnerRadius
                        Me.ChartGroups.Group1.Pie.Start = chartGroup.Start
                        Me.ChartGroups.Group1.Pie.ThresholdValue = chartGroup.ThresholdValue
                    End If
                End If

                '#Pivot Graph ChartArea
                If Me.PivotGraphSetting.PivotGraphChartArea IsNot Nothing Then
                    '#ChartArea Style
                    If Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphStyle IsNot Nothing Then
                        ' The chart area's style uses the same reset-then-range-check pattern as
                        ' the chart style, with the same bounds.
                        Dim areaStyle As PivotGraphStyle = Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphStyle
                        Me.ChartArea.Style.BackColor = areaStyle.BackColor1
                        Me.ChartArea.Style.BackColor2 = areaStyle.BackColor2
                        Me.ChartArea.Style.Font = areaStyle.Font
                        Me.ChartArea.Style.ForeColor = areaStyle.ForeColor
                        Me.ChartArea.Style.Border.BorderStyle = BorderStyleEnum.None
                        If Not (areaStyle.BorderStyle < 0 OrElse areaStyle.BorderStyle > 11) Then Me.ChartArea.Style.Border.BorderStyle = CType(areaStyle.BorderStyle, BorderStyleEnum)
                        Me.ChartArea.Style.Border.Color = areaStyle.BorderColor
                        Me.ChartArea.Style.Border.Thickness = areaStyle.BorderWidth
                        Me.ChartArea.Style.GradientStyle = GradientStyleEnum.None
                        If Not (areaStyle.Gradient < 0 OrElse areaStyle.Gradient > 10) Then Me.ChartArea.Style.GradientStyle = CType(areaStyle.Gradient, GradientStyleEnum)
                        Me.ChartArea.Style.HatchStyle = HatchStyleEnum.None
                        If Not (areaStyle.Hatch < -1 OrElse areaStyle.Hatch > 52) Then Me.ChartArea.Style.HatchStyle = CType(areaStyle.Hatch, HatchStyleEnum)
                        Me.ChartArea.Style.HorizontalAlignment = AlignHorzEnum.General
                        If Not (areaStyle.Horizontal < 0 OrElse areaStyle.Horizontal > 4) Then Me.ChartArea.Style.HorizontalAlignment = CType(areaStyle.Horizontal, AlignHorzEnum)
                        Me.ChartArea.Style.VerticalAlignment = AlignVertEnum.Center
                        If Not (areaStyle.Vertical < 0 OrElse areaStyle.Vertical > 2) Then Me.ChartArea.Style.VerticalAlignment = CType(areaStyle.Vertical, AlignVertEnum)
                        Me.ChartArea.Style.Rotation = RotationEnum.Rotate0
                        If Not (areaStyle.Rotation < 0 OrElse areaStyle.Rotation > 3) Then Me.ChartArea.Style.Rotation = CType(areaStyle.Rotation, RotationEnum)
                    End If

                    '#X Axis
                    If Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisX IsNot Nothing Then
                        Dim axisX As PivotGraphChartAreaAxis = Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisX
                        Me.ChartArea.AxisX.AnnotationRotation = 0
                        ' X annotation rotation is reset to 0 and taken from the setting only
                        ' within -45 to 45. For example, 60 leaves 0 and -30 is used.
                        If Not (axisX.AnnotationRotation < -45 OrElse axisX.AnnotationRotation > 45) Then Me.ChartArea.AxisX.AnnotationRotation = axisX.AnnotationRotation
                        Me.ChartArea.AxisX.Compass = CompassEnum.South
                        ' Compass codes 0 to 3 map to North, South, East and West. Any other code
                        ' keeps South, set just before. The header, footer, legend, Y and Y2 reuse
                        ' this mapping with their own defaults.
                        Select Case axisX.Compass
                            Case 0
                                Me.ChartArea.AxisX.Compass = CompassEnum.North
                            Case 1
                                Me.ChartArea.AxisX.Compass = CompassEnum.South
                            Case 2
                                Me.ChartArea.AxisX.Compass = CompassEnum.East
                            Case 3
                                Me.ChartArea.AxisX.Compass = CompassEnum.West
                        End Select
                        ' Gridlines, caption text, visibility and the scroll bar are copied
                        ' directly from the X setting without checks.
                        Me.ChartArea.AxisX.GridMajor.Visible = axisX.GridMajor
                        Me.ChartArea.AxisX.GridMinor.Visible = axisX.GridMinor
                        Me.ChartArea.AxisX.Text = axisX.Text
                        Me.ChartArea.AxisX.Visible = axisX.Visible
                        Me.ChartArea.AxisX.ScrollBar.Visible = axisX.ScrollBar
                    End If

                    '#Y Axis
                    If Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY IsNot Nothing Then
                        Dim axisY As PivotGraphChartAreaAxis = Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY
                        Me.ChartArea.AxisY.AnnotationRotation = 0
                        ' Y rotation accepts -140 to 140, a wider range than X, and Y's compass
                        ' defaults to West for unknown codes.
                        If Not (axisY.AnnotationRotation < -140 OrElse axisY.AnnotationRotation > 140) Then Me.ChartArea.AxisY.AnnotationRotation = axisY.AnnotationRotation
                        Me.ChartArea.AxisY.Compass = CompassEnum.West
                        Select Case axisY.Compass
                            Case 0
                                Me.ChartArea.AxisY.Compass = CompassEnum.North
                            Case 1
                                Me.ChartArea.AxisY.Compass = CompassEnum.South
                            Case 2
                                Me.ChartArea.AxisY.Compass = CompassEnum.East
                            Case 3
                                Me.ChartArea.AxisY.Compass = CompassEnum.West
                        End Select
                        Me.ChartArea.AxisY.GridMajor.Visible = axisY.GridMajor
                        Me.ChartArea.AxisY.GridMinor.Visible = axisY.GridMinor
                        Me.ChartArea.AxisY.Text = axisY.Text
                        Me.ChartArea.AxisY.Visible = axisY.Visible
                        ' Unlike X, the Y scroll bar is hidden whatever the setting holds.
                        Me.ChartArea.AxisY.ScrollBar.Visible = False
                    End If

                    '#Y2 Axis
                    If IsStackChart = True Then
                        Try
                            If Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY2 IsNot Nothing Then
                                chartAreaAxis = Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY2
                                Me.ChartArea.AxisY2.AnnotationRotation = 0
                                If Not (chartAreaAxis.AnnotationRotation < -140 OrElse chartAreaAxis.AnnotationRotation > 140) Then Me.ChartArea.AxisY2.AnnotationRotation = chartAreaAxis.AnnotationRotation
                                Me.ChartArea.AxisY2.Compass = CompassEnum.East
                                Select Case chartAreaAxis.Compass
                                    Case 0
                                        Me.ChartArea.AxisY2.Compass = CompassEnum.North
                                    Case 1
                                        Me.ChartArea.AxisY2.Compass = CompassEnum.South
                                    Case 2
                                        Me.ChartArea.AxisY2.Compass = CompassEnum.East
                                    Case 3
                                        Me.ChartArea.AxisY2.Compass = CompassEnum.West
                                End Select
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If

                '#Plot Area
                If Me.PivotGraphSetting.PivotGraphPlotArea IsNot Nothing Then
                    ' The plot area takes only colours, gradient and hatch. It has no font,
                    ' border, alignment or rotation settings in this step.
                    If Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphStyle IsNot Nothing Then
                        Dim plotStyle As PivotGraphStyle = Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphStyle
                        Me.ChartArea.PlotArea.BackColor = plotStyle.BackColor1
                        Me.ChartArea.PlotArea.BackColor2 = plotStyle.BackColor2
                        Me.ChartArea.PlotArea.ForeColor = plotStyle.ForeColor
                        Me.ChartArea.PlotArea.GradientStyle = GradientStyleEnum.None
                        If Not (plotStyle.Gradient < 0 OrElse plotStyle.Gradient > 10) Then Me.ChartArea.PlotArea.GradientStyle = CType(plotStyle.Gradient, GradientStyleEnum)
                        Me.ChartArea.PlotArea.HatchStyle = HatchStyleEnum.None
                        If Not (plotStyle.Hatch < -1 OrElse plotStyle.Hatch > 52) Then Me.ChartArea.PlotArea.HatchStyle = CType(plotStyle.Hatch, HatchStyleEnum)
                    End If

                    '#Bar
                    If Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaBar IsNot Nothing Then
                        Dim plotBar As PivotGraphPlotAreaBar = Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaBar
                        Me.ChartGroups.Group0.Bar.Appearance = BarAppearanceEnum.Normal
                        ' Bar appearance falls back to Normal unless the stored code is 0 to 3.
                        If Not (plotBar.Appearance < 0 OrElse plotBar.Appearance > 3) Then Me.ChartGroups.Group0.Bar.Appearance = CType(plotBar.Appearance, BarAppearanceEnum)
                        Me.ChartGroups.Group0.Bar.ClusterWidth = 0
                        Me.ChartGroups.Group0.Bar.ClusterWidth = 50
                        ' ClusterWidth ends at 50 unless the setting lies in 0 to 100.
                        ' ClusterOverlap gets no reset, so an out-of-range value keeps what the
                        ' ChartGroup block above assigned. Either way these override the
                        ' ChartGroup values for group 0.
                        If Not (plotBar.ClusterWidth < 0 OrElse plotBar.ClusterWidth > 100) Then Me.ChartGroups.Group0.Bar.ClusterWidth = plotBar.ClusterWidth
                        If Not (plotBar.ClusterOverlap < 0 OrElse plotBar.ClusterOverlap > 100) Then Me.ChartGroups.Group0.Bar.ClusterOverlap = plotBar.ClusterOverlap
                        ' ColorEachPoint is copied unchecked, and only group 0's bars receive
                        ' these plot-area settings.
                        Me.ChartGroups.Group0.Bar.ColorEachPoint = plotBar.ColorEachPoint
                    End If

                    '#Pie
                    If Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaPie IsNot Nothing Then
                        Dim plotPie As PivotGraphPlotAreaPie = Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaPie
                        ' Pie values are reset to 0, then taken only within range: offset and
                        ' start 0 to 100, inner radius 0 to 66. For example, an InnerRadius of 70
                        ' leaves 0, while 40 is used.
                        Me.ChartGroups.Group0.Pie.OtherOffset = 0
                        Me.ChartGroups.Group0.Pie.Start = 0
                        Me.ChartGroups.Group0.Pie.InnerRadius = 0
                        If Not (plotPie.OtherOffset < 0 OrElse plotPie.OtherOffset > 100) Then Me.ChartGroups.Group0.Pie.OtherOffset = plotPie.OtherOffset
                        If Not (plotPie.Start < 0 OrElse plotPie.Start > 100) Then Me.ChartGroups.Group0.Pie.Start = plotPie.Start
                        If Not (plotPie.InnerRadius < 0 OrElse plotPie.InnerRadius > 66) Then Me.ChartGroups.Group0.Pie.InnerRadius = plotPie.InnerRadius
                    End If

                    '#Transparency
                    If Me.PivotGraphSetting.PivotGraphPlotArea.Transparency IsNot Nothing Then
                        ' An alpha within 0 to 255 is applied to the fill of every series in group
                        ' 0; group 1 is untouched. The range check keeps CByte from overflowing.
                        ' Opaque is copied even when the alpha was out of range.
                        If Not (Me.PivotGraphSetting.PivotGraphPlotArea.Transparency.Alpha < 0 OrElse Me.PivotGraphSetting.PivotGraphPlotArea.Transparency.Alpha > 255) Then
                            If Me.ChartGroups.Group0.ChartData IsNot Nothing AndAlso Me.ChartGroups.Group0.ChartData.SeriesList IsNot Nothing Then
                                For Each dataSeries In Me.ChartGroups.Group0.ChartData.SeriesList
                                    dataSeries.FillStyle.Alpha = CByte(Me.PivotGraphSetting.PivotGraphPlotArea.Transparency.Alpha)
                                Next
                            End If
                        End If
                        Me.ChartArea.PlotArea.Opaque = Me.PivotGraphSetting.PivotGraphPlotArea.Transparency.Opaque
                    End If
                End If

                '#Header
                If Me.PivotGraphSetting.PivotGraphHeader IsNot Nothing Then
                    If Me.PivotGraphSetting.PivotGraphHeader.PivotGraphStyle IsNot Nothing Then
                        ' The header style repeats the same pattern and bounds on the header's
                        ' style.
                        Dim headerStyle As PivotGraphStyle = Me.PivotGraphSetting.PivotGraphHeader.PivotGraphStyle
                        Me.Header.Style.BackColor = headerStyle.BackColor1
                        Me.Header.Style.BackColor2 = headerStyle.BackColor2
                        Me.Header.Style.Font = headerStyle.Font
                        Me.Header.Style.ForeColor = headerStyle.ForeColor
                        Me.Header.Style.Border.BorderStyle = BorderStyleEnum.None
                        If Not (headerStyle.BorderStyle < 0 OrElse headerStyle.BorderStyle > 11) Then Me.Header.Style.Border.BorderStyle = CType(headerStyle.BorderStyle, BorderStyleEnum)
                        Me.Header.Style.Border.Color = headerStyle.BorderColor
                        Me.Header.Style.Border.Thickness = headerStyle.BorderWidth
                        Me.Header.Style.GradientStyle = GradientStyleEnum.None
                        If Not (headerStyle.Gradient < 0 OrElse headerStyle.Gradient > 10) Then Me.Header.Style.GradientStyle = CType(headerStyle.Gradient, GradientStyleEnum)
                        Me.Header.Style.HatchStyle = HatchStyleEnum.None
                        If Not (headerStyle.Hatch < -1 OrElse headerStyle.Hatch > 52) Then Me.Header.Style.HatchStyle = CType(headerStyle.Hatch, HatchStyleEnum)
                        Me.Header.Style.HorizontalAlignment = AlignHorzEnum.General
                        If Not (headerStyle.Horizontal < 0 OrElse headerStyle.Horizontal > 4) Then Me.Header.Style.HorizontalAlignment = CType(headerStyle.Horizontal, AlignHorzEnum)
                        Me.Header.Style.VerticalAlignment = AlignVertEnum.Center
                        If Not (headerStyle.Vertical < 0 OrElse headerStyle.Vertical > 2) Then Me.Header.Style.VerticalAlignment = CType(headerStyle.Vertical, AlignVertEnum)
                        Me.Header.Style.Rotation = RotationEnum.Rotate0
                        If Not (headerStyle.Rotation < 0 OrElse headerStyle.Rotation > 3) Then Me.Header.Style.Rotation = CType(headerStyle.Rotation, RotationEnum)
                    End If
                    If Me.PivotGraphSetting.PivotGraphHeader.PivotGraphTitle IsNot Nothing Then
                        Dim headerTitle As PivotGraphTitle = Me.PivotGraphSetting.PivotGraphHeader.PivotGraphTitle
                        ' Header text and visibility are copied as stored. The compass uses the
                        ' 0-3 mapping, and any other code leaves the header east.
                        Me.Header.Text = headerTitle.Text
                        Me.Header.Compass = CompassEnum.East
                        Select Case headerTitle.Compass
                            Case 0
                                Me.Header.Compass = CompassEnum.North
                            Case 1
                                Me.Header.Compass = CompassEnum.South
                            Case 2
                                Me.Header.Compass = CompassEnum.East
                            Case 3
                                Me.Header.Compass = CompassEnum.West
                        End Select
                        Me.Header.Visible = headerTitle.Visible
                    End If
                End If

                '#Footer
                If Me.PivotGraphSetting.PivotGraphFooter IsNot Nothing Then
                    If Me.PivotGraphSetting.PivotGraphFooter.PivotGraphStyle IsNot Nothing Then
                        ' The footer is handled exactly like the header: the same style bounds,
                        ' text, visibility and an East default compass.
                        Dim footerStyle As PivotGraphStyle = Me.PivotGraphSetting.PivotGraphFooter.PivotGraphStyle
                        Me.Footer.Style.BackColor = footerStyle.BackColor1
                        Me.Footer.Style.BackColor2 = footerStyle.BackColor2
                        Me.Footer.Style.Font = footerStyle.Font
                        Me.Footer.Style.ForeColor = footerStyle.ForeColor
                        Me.Footer.Style.Border.BorderStyle = BorderStyleEnum.None
                        If Not (footerStyle.BorderStyle < 0 OrElse footerStyle.BorderStyle > 11) Then Me.Footer.Style.Border.BorderStyle = CType(footerStyle.BorderStyle, BorderStyleEnum)
                        Me.Footer.Style.Border.Color = footerStyle.BorderColor
                        Me.Footer.Style.Border.Thickness = footerStyle.BorderWidth
                        Me.Footer.Style.GradientStyle = GradientStyleEnum.None
                        If Not (footerStyle.Gradient < 0 OrElse footerStyle.Gradient > 10) Then Me.Footer.Style.GradientStyle = CType(footerStyle.Gradient, GradientStyleEnum)
                        Me.Footer.Style.HatchStyle = HatchStyleEnum.None
                        If Not (footerStyle.Hatch < -1 OrElse footerStyle.Hatch > 52) Then Me.Footer.Style.HatchStyle = CType(footerStyle.Hatch, HatchStyleEnum)
                        Me.Footer.Style.HorizontalAlignment = AlignHorzEnum.General
                        If Not (footerStyle.Horizontal < 0 OrElse footerStyle.Horizontal > 4) Then Me.Footer.Style.HorizontalAlignment = CType(footerStyle.Horizontal, AlignHorzEnum)
                        Me.Footer.Style.VerticalAlignment = AlignVertEnum.Center
                        If Not (footerStyle.Vertical < 0 OrElse footerStyle.Vertical > 2) Then Me.Footer.Style.VerticalAlignment = CType(footerStyle.Vertical, AlignVertEnum)
                        Me.Footer.Style.Rotation = RotationEnum.Rotate0
                        If Not (footerStyle.Rotation < 0 OrElse footerStyle.Rotation > 3) Then Me.Footer.Style.Rotation = CType(footerStyle.Rotation, RotationEnum)
                    End If
                    If Me.PivotGraphSetting.PivotGraphFooter.PivotGraphTitle IsNot Nothing Then
                        Dim footerTitle As PivotGraphTitle = Me.PivotGraphSetting.PivotGraphFooter.PivotGraphTitle
                        Me.Footer.Text = footerTitle.Text
                        Me.Footer.Compass = CompassEnum.East
                        Select Case footerTitle.Compass
                            Case 0
                                Me.Footer.Compass = CompassEnum.North
                            Case 1
                                Me.Footer.Compass = CompassEnum.South
                            Case 2
                                Me.Footer.Compass = CompassEnum.East
                            Case 3
                                Me.Footer.Compass = CompassEnum.West
                        End Select
                        Me.Footer.Visible = footerTitle.Visible
                    End If
                End If

                '#Value Label
                If Me.PivotGraphSetting.PivotGraphChartLabel IsNot Nothing Then
                    If Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphStyle IsNot Nothing Then
                        ' The stored label style goes to DefaultLabelStyle rather than to the
                        ' individual labels handled further down.
                        Dim labelStyle As PivotGraphStyle = Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphStyle
                        Me.ChartLabels.DefaultLabelStyle.BackColor = labelStyle.BackColor1
                        Me.ChartLabels.DefaultLabelStyle.BackColor2 = labelStyle.BackColor2
                        Me.ChartLabels.DefaultLabelStyle.Font = labelStyle.Font
                        Me.ChartLabels.DefaultLabelStyle.ForeColor = labelStyle.ForeColor
                        Me.ChartLabels.DefaultLabelStyle.Border.BorderStyle = BorderStyleEnum.None
                        If Not (labelStyle.BorderStyle < 0 OrElse labelStyle.BorderStyle > 11) Then Me.ChartLabels.DefaultLabelStyle.Border.BorderStyle = CType(labelStyle.BorderStyle, BorderStyleEnum)
                        Me.ChartLabels.DefaultLabelStyle.Border.Color = labelStyle.BorderColor
                        Me.ChartLabels.DefaultLabelStyle.Border.Thickness = labelStyle.BorderWidth
                        Me.ChartLabels.DefaultLabelStyle.GradientStyle = GradientStyleEnum.None
                        If Not (labelStyle.Gradient < 0 OrElse labelStyle.Gradient > 10) Then Me.ChartLabels.DefaultLabelStyle.GradientStyle = CType(labelStyle.Gradient, GradientStyleEnum)
                        Me.ChartLabels.DefaultLabelStyle.HatchStyle = HatchStyleEnum.None
                        If Not (labelStyle.Hatch < -1 OrElse labelStyle.Hatch > 52) Then Me.ChartLabels.DefaultLabelStyle.HatchStyle = CType(labelStyle.Hatch, HatchStyleEnum)
                        Me.ChartLabels.DefaultLabelStyle.HorizontalAlignment = AlignHorzEnum.General
                        If Not (labelStyle.Horizontal < 0 OrElse labelStyle.Horizontal > 4) Then Me.ChartLabels.DefaultLabelStyle.HorizontalAlignment = CType(labelStyle.Horizontal, AlignHorzEnum)
                        Me.ChartLabels.DefaultLabelStyle.VerticalAlignment = AlignVertEnum.Center
                        If Not (labelStyle.Vertical < 0 OrElse labelStyle.Vertical > 2) Then Me.ChartLabels.DefaultLabelStyle.VerticalAlignment = CType(labelStyle.Vertical, AlignVertEnum)
                        Me.ChartLabels.DefaultLabelStyle.Rotation = RotationEnum.Rotate0
                        If Not (labelStyle.Rotation < 0 OrElse labelStyle.Rotation > 3) Then Me.ChartLabels.DefaultLabelStyle.Rotation = CType(labelStyle.Rotation, RotationEnum)
                    End If
                    If Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty IsNot Nothing Then
                        Dim pivotGraphLabelProperty As PivotGraphLabelProperty = Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty
                        ' SetChartLabels runs before the per-label pass, so the loop sees whatever
                        ' labels are in LabelsCollection after it returns.
                        SetChartLabels()
                        ' Compass 10, visible and offset 10 together count as the default setting,
                        ' and the per-label pass is skipped. For example, compass 10 with Visible
                        ' False is not the default, so every label is then hidden.
                        Dim isDefaultLabel As Boolean = pivotGraphLabelProperty.Compass = 10 AndAlso pivotGraphLabelProperty.Visible AndAlso pivotGraphLabelProperty.Offset = 10
                        If Not isDefaultLabel Then
                            Try
                                ' Exit Try leaves only the label pass. A missing or empty
                                ' collection applies nothing, and an exception inside the loop
                                ' stops it without affecting the legend step.
                                If Me.ChartLabels Is Nothing Then Exit Try
                                If Me.ChartLabels.LabelsCollection Is Nothing Then Exit Try
                                If Me.ChartLabels.LabelsCollection.Count <= 0 Then Exit Try
                                For Each chartLabel In Me.ChartLabels.LabelsCollection
                                    ' Compass codes 0 to 10 are cast to LabelCompassEnum. Any
                                    ' other code leaves each label's compass as it was.
                                    If Not (pivotGraphLabelProperty.Compass < 0 OrElse pivotGraphLabelProperty.Compass > 10) Then
                                        chartLabel.Compass = CType(pivotGraphLabelProperty.Compass, LabelCompassEnum)
                                    End If
                                    If pivotGraphLabelProperty.Offset <> 10 Then
                                        chartLabel.Offset = 10
                                    End If
                                    ' Each label in the collection receives the stored visibility.
                                    chartLabel.Visible = pivotGraphLabelProperty.Visible
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If

                '#Legend
                If Me.PivotGraphSetting.PivotGraphLegend IsNot Nothing Then
                    If Me.PivotGraphSetting.PivotGraphLegend.PivotGraphStyle IsNot Nothing Then
                        ' The legend style uses the same reset-then-range-check pattern as every
                        ' other style block.
                        Dim legendStyle As PivotGraphStyle = Me.PivotGraphSetting.PivotGraphLegend.PivotGraphStyle
                        Me.Legend.Style.BackColor = legendStyle.BackColor1
                        Me.Legend.Style.BackColor2 = legendStyle.BackColor2
                        Me.Legend.Style.Font = legendStyle.Font
                        Me.Legend.Style.ForeColor = legendStyle.ForeColor
                        Me.Legend.Style.Border.BorderStyle = BorderStyleEnum.None
                        If Not (legendStyle.BorderStyle < 0 OrElse legendStyle.BorderStyle > 11) Then Me.Legend.Style.Border.BorderStyle = CType(legendStyle.BorderStyle, BorderStyleEnum)
                        Me.Legend.Style.Border.Color = legendStyle.BorderColor
                        Me.Legend.Style.Border.Thickness = legendStyle.BorderWidth
                        Me.Legend.Style.GradientStyle = GradientStyleEnum.None
                        If Not (legendStyle.Gradient < 0 OrElse legendStyle.Gradient > 10) Then Me.Legend.Style.GradientStyle = CType(legendStyle.Gradient, GradientStyleEnum)
                        Me.Legend.Style.HatchStyle = HatchStyleEnum.None
                        If Not (legendStyle.Hatch < -1 OrElse legendStyle.Hatch > 52) Then Me.Legend.Style.HatchStyle = CType(legendStyle.Hatch, HatchStyleEnum)
                        Me.Legend.Style.HorizontalAlignment = AlignHorzEnum.General
                        If Not (legendStyle.Horizontal < 0 OrElse legendStyle.Horizontal > 4) Then Me.Legend.Style.HorizontalAlignment = CType(legendStyle.Horizontal, AlignHorzEnum)
                        Me.Legend.Style.VerticalAlignment = AlignVertEnum.Center
                        If Not (legendStyle.Vertical < 0 OrElse legendStyle.Vertical > 2) Then Me.Legend.Style.VerticalAlignment = CType(legendStyle.Vertical, AlignVertEnum)
                        Me.Legend.Style.Rotation = RotationEnum.Rotate0
                        If Not (legendStyle.Rotation < 0 OrElse legendStyle.Rotation > 3) Then Me.Legend.Style.Rotation = CType(legendStyle.Rotation, RotationEnum)
                    End If
                    If Me.PivotGraphSetting.PivotGraphLegend.PivotGraphLegendProperty IsNot Nothing Then
                        Dim legendProperty As PivotGraphLegendProperty = Me.PivotGraphSetting.PivotGraphLegend.PivotGraphLegendProperty
                        ' Legend text and visibility are copied as stored. The compass falls back
                        ' to East for codes outside 0 to 3.
                        Me.Legend.Text = legendProperty.Text
                        Me.Legend.Compass = CompassEnum.East
                        Select Case legendProperty.Compass
                            Case 0
                                Me.Legend.Compass = CompassEnum.North
                            Case 1
                                Me.Legend.Compass = CompassEnum.South
                            Case 2
                                Me.Legend.Compass = CompassEnum.East
                            Case 3
                                Me.Legend.Compass = CompassEnum.West
                        End Select
                        Me.Legend.Orientation = LegendOrientationEnum.Auto
                        ' Orientation codes 0 to 4 map to Auto, Horizontal, Vertical,
                        ' HorizontalNoWrap and VerticalNoWrap. Any other code keeps Auto.
                        Select Case legendProperty.Orientation
                            Case 0
                                Me.Legend.Orientation = LegendOrientationEnum.Auto
                            Case 1
                                Me.Legend.Orientation = LegendOrientationEnum.Horizontal
                            Case 2
                                Me.Legend.Orientation = LegendOrientationEnum.Vertical
                            Case 3
                                Me.Legend.Orientation = LegendOrientationEnum.HorizontalNoWrap
                            Case 4
                                Me.Legend.Orientation = LegendOrientationEnum.VerticalNoWrap
                        End Select
                        Me.Legend.Visible = legendProperty.Visible
                    End If
                End If

                '#Visual Effects
                If Me.PivotGraphSetting.PivotGraphVisualEffects IsNot Nothing Then
                    ' Only the first visual-effects preset is written. Its shadow, transparency,
                    ' shape, light and outline values are copied with no range checks, unlike the
                    ' style fields above.
                    Me.VisualEffectsData.Presets(0).Enabled = Me.PivotGraphSetting.PivotGraphVisualEffects.Enabled
                    Me.VisualEffectsData.Presets(0).Shadow.Enabled = Me.PivotGraphSetting.PivotGraphVisualEffects.ShadowEnabled
                    Me.VisualEffectsData.Presets(0).Shadow.Offset = Me.PivotGraphSetting.PivotGraphVisualEffects.ShadowOffset
                    Me.VisualEffectsData.Presets(0).Shadow.Transparency = Me.PivotGraphSetting.PivotGraphVisualEffects.ShadowTransparency
                    Me.VisualEffectsData.Presets(0).Transparency = Me.PivotGraphSetting.PivotGraphVisualEffects.Transparency
                    Me.VisualEffectsData.Presets(0).Shape.Width = Me.PivotGraphSetting.PivotGraphVisualEffects.ShapeWidth
                    Me.VisualEffectsData.Presets(0).Shape.Rounding = Me.PivotGraphSetting.PivotGraphVisualEffects.ShapeRounding
                    Me.VisualEffectsData.Presets(0).Light.Enabled = Me.PivotGraphSetting.PivotGraphVisualEffects.LightEnabled
                    Me.VisualEffectsData.Presets(0).Light.Intensity = Me.PivotGraphSetting.PivotGraphVisualEffects.LightIntensity
                    Me.VisualEffectsData.Presets(0).Light.Offset = Me.PivotGraphSetting.PivotGraphVisualEffects.LightOffset
                    Me.VisualEffectsData.Presets(0).Light.Width = Me.PivotGraphSetting.PivotGraphVisualEffects.LightWidth
                    Me.VisualEffectsData.Presets(0).Light.Angle = Me.PivotGraphSetting.PivotGraphVisualEffects.LightAngle
                    Me.VisualEffectsData.Presets(0).Outline.Enabled = Me.PivotGraphSetting.PivotGraphVisualEffects.OutlineEnabled
                    Me.VisualEffectsData.Presets(0).Outline.Width = Me.PivotGraphSetting.PivotGraphVisualEffects.OutlineWidth
                    Me.VisualEffectsData.Presets(0).Outline.Transparency = Me.PivotGraphSetting.PivotGraphVisualEffects.OutlineTransparency
                    Me.VisualEffectsData.Presets(0).Light.Gradient = LightGradientEnum.Linear
                    ' Light gradient codes 0 to 2 map to Linear, SigmaBell and Triangular. Any
                    ' other code keeps Linear.
                    Select Case Me.PivotGraphSetting.PivotGraphVisualEffects.LightGradient
                        Case 0
                            Me.VisualEffectsData.Presets(0).Light.Gradient = LightGradientEnum.Linear
                        Case 1
                            Me.VisualEffectsData.Presets(0).Light.Gradient = LightGradientEnum.SigmaBell
                        Case 2
                            Me.VisualEffectsData.Presets(0).Light.Gradient = LightGradientEnum.Triangular
                    End Select
                    Me.VisualEffectsData.Presets(0).Light.Shape = LightShapeEnum.Rectangle
                    ' Light shape codes 0 to 2 map to Rectangle, Ellipse and Diamond. Any other
                    ' code keeps Rectangle.
                    Select Case Me.PivotGraphSetting.PivotGraphVisualEffects.LightShape
                        Case 0
                            Me.VisualEffectsData.Presets(0).Light.Shape = LightShapeEnum.Rectangle
                        Case 1
                            Me.VisualEffectsData.Presets(0).Light.Shape = LightShapeEnum.Ellipse
                        Case 2
                            Me.VisualEffectsData.Presets(0).Light.Shape = LightShapeEnum.Diamond
                    End Select
                End If

            Catch ex As Exception

            End Try

        End Sub
End Class
End Namespace
