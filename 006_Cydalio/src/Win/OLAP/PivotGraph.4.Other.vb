' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Design
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.Common
Imports Cydalio.Common.Graph

Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph

' Moved out of PivotGraph.4.vb: UpdatePivotGraphSetting as first written, for graph settings of another shape (ChartGroups,
' DataSeries, compasses and palettes) that exist nowhere in this program; PivotGraph.Gaps.vb writes back the settings 007 holds.

        Public Overridable Sub UpdatePivotGraphSetting()

            ' The write-back runs only when a settings object is attached. It reads from the
            ' chart's live objects and writes into PivotGraphSetting, and changes nothing on the
            ' chart itself. With no settings object the method returns without doing anything.
            If Not PivotGraphSetting Is Nothing Then

                ' This outer catch swallows every exception in the block. A failure partway
                ' through leaves the sections before it already written and all later sections
                ' untouched, so the order of the sections decides what survives a failure.
                Try

                    ' The two chart types are stored as integers, Graph2dType to the indicator bar
                    ' group and Graph2dType2 to the cumulative bar group. These lines come before
                    ' any null test on ChartGroups, so if ChartGroups is Nothing they throw and
                    ' the outer catch ends the whole write-back here.
                    PivotGraphSetting.ChartGroups.IndicatorBarGroup.ChartType = CInt(Me.Graph2dType)
                    PivotGraphSetting.ChartGroups.CumulativeBarGroup.ChartType = CInt(Me.Graph2dType2)

                    ' The 3D flag comes from chart group 0 only, and depth, elevation and rotation
                    ' come from the plot area's View3D. If PivotGraphPlotArea or its View3D is
                    ' Nothing, these lines throw before the plot-area null test further down.
                    PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaView3D.Use3D = Me.ChartGroups(0).Use3D
                    PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaView3D.Depth = Me.ChartArea.PlotArea.View3D.Depth
                    PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaView3D.Elevation = Me.ChartArea.PlotArea.View3D.Elevation
                    PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaView3D.Rotation = Me.ChartArea.PlotArea.View3D.Rotation

                    ' Both group copies sit inside this test, so a missing IndicatorBarStyle skips
                    ' the bar, bubble and pie numbers of both groups, even when the groups
                    ' themselves exist.
                    If Not PivotGraphSetting.ChartGroups Is Nothing AndAlso Not PivotGraphSetting.ChartGroups.IndicatorBarStyle Is Nothing Then

                        ' UpdateStyle always takes the chart-side style first and the setting-side
                        ' style second. The chart area, header, footer, label and legend sections
                        ' below use the same order.
                        UpdateStyle(Me.Style, PivotGraphSetting.ChartGroups.IndicatorBarStyle)

                        Dim ChartGroup As PivotGraphChartGroup

                        ' The ChartGroup variable is reused. Here it points at the indicator bar
                        ' group, filled from chart Group0; further down it points at the
                        ' cumulative bar group, filled from Group1.
                        ChartGroup = PivotGraphSetting.ChartGroups.IndicatorBarGroup

                        If Not ChartGroup Is Nothing Then

                            ' Cluster overlap and width are copied here with no range check,
                            ' unlike the plot-area bar section below, which clamps the same Group0
                            ' values.
                            ChartGroup.ClusterOverlap = Me.ChartGroups.Group0.Bar.ClusterOverlap
                            ChartGroup.ClusterWidth = Me.ChartGroups.Group0.Bar.ClusterWidth
                            ' CInt rounds fractional bubble sizes half to even: a size of 2.5 is
                            ' stored as 2, and 3.5 as 4.
                            ChartGroup.BubbleMax = CInt(Me.ChartGroups.Group0.Bubble.MaximumSize)
                            ChartGroup.BubbleMin = CInt(Me.ChartGroups.Group0.Bubble.MinimumSize)

                            ' The pie inner radius, thickness, other-offset and start angle are
                            ' copied as they stand. The plot-area pie section below keeps its own
                            ' clamped copies of the first three.
                            ChartGroup.InnerRadius = Me.ChartGroups.Group0.Pie.InnerRadius
                            ChartGroup.PieThickness = Me.ChartGroups.Group0.Pie.Thickness
                            ChartGroup.Offset = Me.ChartGroups.Group0.Pie.OtherOffset
                            ChartGroup.Start = Me.ChartGroups.Group0.Pie.Start

                        End If

                        ' This block mirrors the Group0 mapping field for field. A change to one
                        ' block usually needs the same change in the other.
                        ChartGroup = PivotGraphSetting.ChartGroups.CumulativeBarGroup

                        If Not ChartGroup Is Nothing Then

                            ChartGroup.ClusterOverlap = Me.ChartGroups.Group1.Bar.ClusterOverlap
                            ChartGroup.ClusterWidth = Me.ChartGroups.Group1.Bar.ClusterWidth
                            ChartGroup.BubbleMax = CInt(Me.ChartGroups.Group1.Bubble.MaximumSize)
                            ChartGroup.BubbleMin = CInt(Me.ChartGroups.Group1.Bubble.MinimumSize)

                            ChartGroup.InnerRadius = Me.ChartGroups.Group1.Pie.InnerRadius
                            ChartGroup.PieThickness = Me.ChartGroups.Group1.Pie.Thickness
                            ChartGroup.Offset = Me.ChartGroups.Group1.Pie.OtherOffset
                            ChartGroup.Start = Me.ChartGroups.Group1.Pie.Start

                        End If
                    End If

                    ' The chart area section writes the style and then each of the three axes.
                    ' Each axis is written only when its own setting object exists, so a missing
                    ' axis skips only that axis.
                    If Not PivotGraphSetting.PivotGraphChartArea Is Nothing Then

                        If Not PivotGraphSetting.PivotGraphChartArea.PivotGraphStyle Is Nothing Then
                            UpdateStyle(Me.ChartArea.Style, PivotGraphSetting.PivotGraphChartArea.PivotGraphStyle)
                        End If

                        If Not PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY Is Nothing Then
                            Dim AxisY As PivotGraphChartAreaAxis
                            AxisY = PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY
                            ' The rotation is reset to 0 first and replaced only by a chart value
                            ' from -45 to 45. For example, 30 is kept and 60 is stored as 0.
                            AxisY.AnnotationRotation = 0
                            If Me.ChartArea.AxisY.AnnotationRotation >= -45 AndAlso Me.ChartArea.AxisY.AnnotationRotation <= 45 Then
                                AxisY.AnnotationRotation = Me.ChartArea.AxisY.AnnotationRotation
                            End If

                            ' The position defaults to South. Compass 0 maps to North and 1 to
                            ' South; any other compass value leaves South.
                            AxisY.Position = PivotGraphCompass.South
                            Select Case CInt(Me.ChartArea.AxisY.Compass)
                                Case 0
                                    AxisY.Position = PivotGraphCompass.North
                                Case 1
                                    AxisY.Position = PivotGraphCompass.South
                            End Select

                            ' Font and fore colour are stored as strings through
                            ' ListItemConverter.ObjectToString, while the gridline colour below is
                            ' stored as the colour value itself.
                            AxisY.LabelFont = ListItemConverter.ObjectToString(Me.ChartArea.AxisY.Font)
                            AxisY.LabelForeColor = ListItemConverter.ObjectToString(Me.ChartArea.AxisY.ForeColor)
                            AxisY.Visible = Me.ChartArea.AxisY.Visible
                            AxisY.LineThickness = Me.ChartArea.AxisY.Thickness
                            AxisY.GridlineColor = Me.ChartArea.AxisY.GridMajor.Color
                        End If

                        If Not PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY2 Is Nothing Then
                            Dim AxisY2 As PivotGraphChartAreaAxis
                            AxisY2 = PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY2
                            ' The Y2 axis accepts a wider rotation range, -140 to 140. For
                            ' example, -90 is kept and 180 is stored as 0.
                            AxisY2.AnnotationRotation = 0
                            If Me.ChartArea.AxisY2.AnnotationRotation >= -140 AndAlso Me.ChartArea.AxisY2.AnnotationRotation <= 140 Then
                                AxisY2.AnnotationRotation = Me.ChartArea.AxisY2.AnnotationRotation
                            End If

                            ' The position defaults to East. Compass 2 maps to East and 3 to West,
                            ' so 0, 1 or any other value stays East.
                            AxisY2.Position = PivotGraphCompass.East
                            Select Case CInt(Me.ChartArea.AxisY2.Compass)
                                Case 2
                                    AxisY2.Position = PivotGraphCompass.East
                                Case 3
                                    AxisY2.Position = PivotGraphCompass.West
                            End Select

                            AxisY2.LabelFont = ListItemConverter.ObjectToString(Me.ChartArea.AxisY2.Font)
                            AxisY2.LabelForeColor = ListItemConverter.ObjectToString(Me.ChartArea.AxisY2.ForeColor)
                            AxisY2.Visible = Me.ChartArea.AxisY2.Visible
                            AxisY2.LineThickness = Me.ChartArea.AxisY2.Thickness
                            ' The gridline colour comes from the setting's own LineColor, not from
                            ' the chart's AxisY2. It therefore repeats whatever LineColor already
                            ' held.
                            AxisY2.GridlineColor = AxisY2.LineColor

                        End If

                        If Not PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisX Is Nothing Then
                            ' The X axis has its own try, so a failure here is swallowed locally
                            ' and the plot area, header and later sections still run. Only
                            ' rotation and position are stored for this axis.
                            Try
                                Dim AxisX As PivotGraphChartAreaAxis
                                AxisX = PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisX
                                AxisX.AnnotationRotation = 0
                                ' The X axis uses the same -140 to 140 rotation range as AxisY2.
                                ' For example, 100 is kept and -150 is stored as 0.
                                If Me.ChartArea.AxisX.AnnotationRotation >= -140 AndAlso Me.ChartArea.AxisX.AnnotationRotation <= 140 Then
                                    AxisX.AnnotationRotation = Me.ChartArea.AxisX.AnnotationRotation
                                End If

                                ' The X axis position uses the same cases as AxisY2: compass 2
                                ' gives East, 3 gives West, and every other value keeps East.
                                AxisX.Position = PivotGraphCompass.East
                                Select Case CInt(Me.ChartArea.AxisX.Compass)
                                    Case 2
                                        AxisX.Position = PivotGraphCompass.East
                                    Case 3
                                        AxisX.Position = PivotGraphCompass.West
                                End Select
                            Catch ex As Exception
                            End Try

                        End If

                    End If

                    ' The plot-area section writes the style, bar, pie and palette, each guarded
                    ' by its own null test.
                    If Not PivotGraphSetting.PivotGraphPlotArea Is Nothing Then

                        If Not PivotGraphSetting.PivotGraphPlotArea.PivotGraphStyle Is Nothing Then
                            Dim PlotAreaStyle As PivotGraphStyle
                            PlotAreaStyle = PivotGraphSetting.PivotGraphPlotArea.PivotGraphStyle
                            ' The back and fore colours are copied unchanged; only the gradient
                            ' and hatch below are range-checked.
                            PlotAreaStyle.BackColor1 = Me.ChartArea.PlotArea.BackColor
                            PlotAreaStyle.BackColor2 = Me.ChartArea.PlotArea.BackColor2
                            PlotAreaStyle.ForeColor = Me.ChartArea.PlotArea.ForeColor
                            ' The gradient defaults to 0 and takes the plot area's value only
                            ' within 0 to 10. A gradient style of 4 is stored as 4, and 12 is
                            ' stored as 0.
                            PlotAreaStyle.Gradient = 0
                            If CInt(Me.ChartArea.PlotArea.GradientStyle) >= 0 AndAlso CInt(Me.ChartArea.PlotArea.GradientStyle) <= 10 Then
                                PlotAreaStyle.Gradient = CInt(Me.ChartArea.PlotArea.GradientStyle)
                            End If
                            ' The hatch defaults to -1 and keeps the plot area's value only within
                            ' -1 to 52. Any value outside that range is stored as -1.
                            PlotAreaStyle.Hatch = -1
                            If CInt(Me.ChartArea.PlotArea.HatchStyle) >= -1 AndAlso CInt(Me.ChartArea.PlotArea.HatchStyle) <= 52 Then
                                PlotAreaStyle.Hatch = CInt(Me.ChartArea.PlotArea.HatchStyle)
                            End If
                        End If

                        If Not PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaBar Is Nothing Then
                            Dim PlotAreaBar As PivotGraphPlotAreaBar
                            PlotAreaBar = PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaBar
                            ' The bar appearance keeps Group0's value only within 0 to 3; anything
                            ' else is stored as 0.
                            PlotAreaBar.Appearance = 0
                            If CInt(Me.ChartGroups.Group0.Bar.Appearance) >= 0 AndAlso CInt(Me.ChartGroups.Group0.Bar.Appearance) <= 3 Then
                                PlotAreaBar.Appearance = CInt(Me.ChartGroups.Group0.Bar.Appearance)
                            End If
                            ' The defaults are overlap 0 and width 50, and each is replaced by
                            ' Group0's value when it lies within 0 to 100. An overlap of 120 is
                            ' stored as 0, and a width of 80 as 80.
                            PlotAreaBar.ClusterOverlap = 0
                            PlotAreaBar.ClusterWidth = 50
                            If Me.ChartGroups.Group0.Bar.ClusterOverlap >= 0 AndAlso Me.ChartGroups.Group0.Bar.ClusterOverlap <= 100 Then
                                PlotAreaBar.ClusterOverlap = Me.ChartGroups.Group0.Bar.ClusterOverlap
                            End If
                            If Me.ChartGroups.Group0.Bar.ClusterWidth >= 0 AndAlso Me.ChartGroups.Group0.Bar.ClusterWidth <= 100 Then
                                PlotAreaBar.ClusterWidth = Me.ChartGroups.Group0.Bar.ClusterWidth
                            End If
                            ' VaryColors is a Boolean and is copied without a check.
                            PlotAreaBar.VaryColors = Me.ChartGroups.Group0.Bar.VaryColors
                        End If

                        If Not PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaPie Is Nothing Then
                            Dim PlotAreaPie As PivotGraphPlotAreaPie
                            PlotAreaPie = PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaPie
                            ' All three pie values reset to 0. Inner radius and other-offset are
                            ' kept within 0 to 100, and thickness within 0 to 66, so a thickness
                            ' of 70 is stored as 0.
                            PlotAreaPie.InnerRadius = 0
                            PlotAreaPie.OtherOffset = 0
                            PlotAreaPie.Thickness = 0
                            If Me.ChartGroups.Group0.Pie.InnerRadius >= 0 AndAlso Me.ChartGroups.Group0.Pie.InnerRadius <= 100 Then
                                PlotAreaPie.InnerRadius = Me.ChartGroups.Group0.Pie.InnerRadius
                            End If
                            If Me.ChartGroups.Group0.Pie.OtherOffset >= 0 AndAlso Me.ChartGroups.Group0.Pie.OtherOffset <= 100 Then
                                PlotAreaPie.OtherOffset = Me.ChartGroups.Group0.Pie.OtherOffset
                            End If
                            If Me.ChartGroups.Group0.Pie.Thickness >= 0 AndAlso Me.ChartGroups.Group0.Pie.Thickness <= 66 Then
                                PlotAreaPie.Thickness = Me.ChartGroups.Group0.Pie.Thickness
                            End If
                        End If

                        ' The palette needs Group0's chart data and series list. Exit For stops
                        ' after the first series, so at most one colour, the first series' line
                        ' colour, is passed to AddColor per call. An empty list passes none.
                        If Not PivotGraphSetting.PivotGraphPlotArea.Palette Is Nothing Then
                            If Not Me.ChartGroups.Group0.ChartData Is Nothing AndAlso Not Me.ChartGroups.Group0.ChartData.SeriesList Is Nothing Then
                                Dim Series As ChartDataSeries
                                For Each Series In Me.ChartGroups.Group0.ChartData.SeriesList
                                    PivotGraphSetting.PivotGraphPlotArea.Palette.AddColor(Series.LineStyle.Color)
                                    Exit For
                                Next
                            End If
                            ' AlternateBackground is copied whether or not any series colour was
                            ' added.
                            PivotGraphSetting.PivotGraphPlotArea.Palette.AlternateBackground = Me.ChartArea.PlotArea.AlternateBackground
                        End If

                    End If

                    ' The header's style and title are written independently, each only when its
                    ' own setting object exists.
                    If Not PivotGraphSetting.PivotGraphHeader Is Nothing Then
                        If Not PivotGraphSetting.PivotGraphHeader.PivotGraphStyle Is Nothing Then
                            UpdateStyle(Me.Header.Style, PivotGraphSetting.PivotGraphHeader.PivotGraphStyle)
                        End If
                        If Not PivotGraphSetting.PivotGraphHeader.PivotGraphTitle Is Nothing Then
                            Dim HeaderTitle As PivotGraphTitle
                            HeaderTitle = PivotGraphSetting.PivotGraphHeader.PivotGraphTitle
                            HeaderTitle.Text = Me.Header.Text
                            ' The compass defaults to East, but values 0 to 3 are all mapped
                            ' explicitly. The default matters only for a compass value outside
                            ' that range.
                            HeaderTitle.Compass = PivotGraphCompass.East
                            Select Case CInt(Me.Header.Compass)
                                Case 0
                                    HeaderTitle.Compass = PivotGraphCompass.North
                                Case 1
                                    HeaderTitle.Compass = PivotGraphCompass.South
                                Case 2
                                    HeaderTitle.Compass = PivotGraphCompass.East
                                Case 3
                                    HeaderTitle.Compass = PivotGraphCompass.West
                            End Select
                            ' Visibility and text are copied as they stand, so an empty header
                            ' text is stored as empty.
                            HeaderTitle.Visible = Me.Header.Visible
                        End If
                    End If

                    If Not PivotGraphSetting.PivotGraphFooter Is Nothing Then
                        If Not PivotGraphSetting.PivotGraphFooter.PivotGraphStyle Is Nothing Then
                            UpdateStyle(Me.Footer.Style, PivotGraphSetting.PivotGraphFooter.PivotGraphStyle)
                        End If
                        If Not PivotGraphSetting.PivotGraphFooter.PivotGraphTitle Is Nothing Then
                            Dim FooterTitle As PivotGraphTitle
                            FooterTitle = PivotGraphSetting.PivotGraphFooter.PivotGraphTitle
                            ' The footer repeats the header mapping exactly: its text, compass 0
                            ' to 3 mapped to North, South, East and West with East as the default,
                            ' and its visibility.
                            FooterTitle.Text = Me.Footer.Text
                            FooterTitle.Compass = PivotGraphCompass.East
                            Select Case CInt(Me.Footer.Compass)
                                Case 0
                                    FooterTitle.Compass = PivotGraphCompass.North
                                Case 1
                                    FooterTitle.Compass = PivotGraphCompass.South
                                Case 2
                                    FooterTitle.Compass = PivotGraphCompass.East
                                Case 3
                                    FooterTitle.Compass = PivotGraphCompass.West
                            End Select
                            FooterTitle.Visible = Me.Footer.Visible
                        End If
                    End If

                    ' The chart-label section records the default label style and at most one
                    ' label.
                    If Not PivotGraphSetting.PivotGraphChartLabel Is Nothing Then
                        If Not PivotGraphSetting.PivotGraphChartLabel.PivotGraphStyle Is Nothing Then
                            UpdateStyle(Me.ChartLabels.DefaultLabelStyle, PivotGraphSetting.PivotGraphChartLabel.PivotGraphStyle)
                        End If
                        ' The label is marked visible exactly when the chart has at least one
                        ' label. With none it is stored as hidden, and its text and position keep
                        ' their old values.
                        If Not PivotGraphSetting.PivotGraphChartLabel.Label Is Nothing Then PivotGraphSetting.PivotGraphChartLabel.Label.Visible = (Me.ChartLabels.LabelsCollection.Count > 0)
                        ' This block assumes Label is set whenever the chart has labels. Only the
                        ' first label's compass, as an integer, its text and its offset are
                        ' stored. A Nothing Label throws here, and the outer catch then skips the
                        ' legend and data series.
                        If Me.ChartLabels.LabelsCollection.Count > 0 Then
                            PivotGraphSetting.PivotGraphChartLabel.Label.Compass = CInt(Me.ChartLabels.LabelsCollection(0).Compass)
                            PivotGraphSetting.PivotGraphChartLabel.Label.Text = Me.ChartLabels.LabelsCollection(0).Text
                            PivotGraphSetting.PivotGraphChartLabel.Label.Offset = Me.ChartLabels.LabelsCollection(0).Offset
                        End If
                    End If

                    ' The legend compass and orientation are stored as plain integers of the chart
                    ' enums, with none of the range checks used for the axes.
                    If Not PivotGraphSetting.PivotGraphLegend Is Nothing Then
                        If Not PivotGraphSetting.PivotGraphLegend.PivotGraphStyle Is Nothing Then
                            UpdateStyle(Me.Legend.Style, PivotGraphSetting.PivotGraphLegend.PivotGraphStyle)
                        End If
                        If Not PivotGraphSetting.PivotGraphLegend.PivotGraphLegendProperty Is Nothing Then
                            Dim LegendProperty As PivotGraphLegendProperty
                            LegendProperty = PivotGraphSetting.PivotGraphLegend.PivotGraphLegendProperty
                            LegendProperty.Text = Me.Legend.Text
                            LegendProperty.Compass = CInt(Me.Legend.Compass)
                            LegendProperty.Orientation = CInt(Me.Legend.Orientation)
                            LegendProperty.Visible = Me.Legend.Visible
                        End If
                    End If

                    ' Only the first entry of PivotGraphData's series list is recorded. An empty
                    ' list throws here, and because this is the last section, everything before it
                    ' has already been written.
                    If Not PivotGraphSetting.DataSeries Is Nothing Then
                        PivotGraphSetting.DataSeries.Label = Me.PivotGraphData.SeriesList(0).Label
                        PivotGraphSetting.DataSeries.LineColor = Me.PivotGraphData.SeriesList(0).LineStyle.Color
                        PivotGraphSetting.DataSeries.LinePattern = Me.PivotGraphData.SeriesList(0).LineStyle.Pattern
                        PivotGraphSetting.DataSeries.LineThickness = Me.PivotGraphData.SeriesList(0).LineStyle.Thickness
                        ' Offset and symbol size go through CInt and round half to even: an offset
                        ' of 1.5 is stored as 2, and 2.5 as 2.
                        PivotGraphSetting.DataSeries.Offset = CInt(Me.PivotGraphData.SeriesList(0).Offset)
                        PivotGraphSetting.DataSeries.SymbolSize = CInt(Me.PivotGraphData.SeriesList(0).SymbolStyle.Size)
                        PivotGraphSetting.DataSeries.SymbolShape = Me.PivotGraphData.SeriesList(0).SymbolStyle.Shape
                        PivotGraphSetting.DataSeries.FillColor1 = Me.PivotGraphData.SeriesList(0).FillStyle.Color1
                        PivotGraphSetting.DataSeries.FillColor2 = Me.PivotGraphData.SeriesList(0).FillStyle.Color2
                        PivotGraphSetting.DataSeries.FillAlpha = Me.PivotGraphData.SeriesList(0).FillStyle.Alpha
                        PivotGraphSetting.DataSeries.FillOutlineColor = Me.PivotGraphData.SeriesList(0).FillStyle.OutlineColor
                        PivotGraphSetting.DataSeries.FillOutlineThickness = Me.PivotGraphData.SeriesList(0).FillStyle.OutlineThickness
                        ' The three histogram settings are copied from the first series' Histogram
                        ' object as they stand.
                        PivotGraphSetting.DataSeries.IsHistogram = Me.PivotGraphData.SeriesList(0).Histogram.IsHistogram
                        PivotGraphSetting.DataSeries.NormalDisplay = Me.PivotGraphData.SeriesList(0).Histogram.NormalDisplay
                        PivotGraphSetting.DataSeries.IntervalCreationMethod = Me.PivotGraphData.SeriesList(0).Histogram.IntervalCreationMethod
                        ' Fill type and fill gradient style are stored as integers with no range
                        ' check, unlike the clamped plot-area gradient above.
                        PivotGraphSetting.DataSeries.FillType = CInt(Me.PivotGraphData.SeriesList(0).FillStyle.FillType)
                        PivotGraphSetting.DataSeries.FillGradientStyle = CInt(Me.PivotGraphData.SeriesList(0).FillStyle.GradientStyle)
                    End If

                Catch ex As Exception
                End Try

            End If

        End Sub

End Class
End Namespace
