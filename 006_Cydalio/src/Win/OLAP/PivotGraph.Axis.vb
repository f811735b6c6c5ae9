' Sets up the secondary value axis (AxisY2) on the east side of the chart, according to the graph
' type and the type and stacking of the first chart group. A percentage graph gets a fixed 0 to
' 100 scale. Area and bar charts stacked to 100 percent get percentage labels with automatic
' limits. 3D bars and every remaining case take their limits from PivotGraphData and pick a plain,
' thousands or millions label format from the maximum. Each branch returns once it applies, so the
' order of the checks decides which setup wins.
Imports C1.Win.C1Chart
Imports Cydalio.Solutions

Namespace Win.OLAP

    Partial Public MustInherit Class PivotGraph
        Inherits C1.Win.C1Chart.C1Chart

#Region " Protected Methods "

        ''' <summary>
        ''' Overridable, so a derived graph can replace the whole axis setup; it reads
        ''' PivotGraphData, so that data must be filled in before the call.
        ''' </summary>
        Protected Overridable Sub SetAxisY2ForGraph()
            Dim isStacked As Boolean

            ' Nothing to do without data for the secondary axis.
            If Me.PivotGraphData.Data2 Is Nothing Then
                Return
            End If

            ' Read here but used only by the fallback path, where it chooses between the stacked
            ' maxima and the per-point maxima.
            isStacked = Me.ChartGroups.Group0.Stacked

            ' Checked before the chart type, so a percentage graph gets this scale even when its
            ' group is an area or bar chart.
            If Me.Type = CurrentMemberGraphType.Percentage Then

                Dim axisY2 As Axis = Me.ChartArea.AxisY2
                axisY2.AnnoMethod = AnnotationMethodEnum.Values
                axisY2.AnnoFormat = FormatEnum.NumericManual
                axisY2.AutoMin = True
                axisY2.AutoMax = True
                axisY2.AutoMajor = True
                axisY2.AutoMinor = True
                axisY2.AutoOrigin = True
                axisY2.Origin = 0.0R
                axisY2.Compass = CompassEnum.East
                ' Min and Max are assigned after the auto flags, giving a 0 to 100 range that
                ' matches the percentage values.
                axisY2.Min = 0.0R
                axisY2.Max = 100.0R
                axisY2.AnnoFormatString = "n"
                axisY2.Thickness = 1
                axisY2.TickMajor = TickMarksEnum.Outside
                axisY2.TickMinor = TickMarksEnum.Outside
                axisY2 = Nothing
                Return

            End If

            If Me.ChartGroups.Group0.ChartType = Chart2DTypeEnum.Area Then

                If Me.ChartGroups.Group0.Stacked100Percent Then

                    Dim axisY2 As Axis = Me.ChartArea.AxisY2
                    axisY2.AnnoMethod = AnnotationMethodEnum.Values
                    ' Only the label format changes to percentages; Min and Max are not assigned,
                    ' so the range is left to the chart's automatic limits.
                    axisY2.AnnoFormat = FormatEnum.NumericPercentage
                    axisY2.AutoMin = True
                    axisY2.AutoMax = True
                    axisY2.AutoMajor = True
                    axisY2.AutoMinor = True
                    axisY2.AutoOrigin = True
                    axisY2.Origin = 0.0R
                    axisY2.Compass = CompassEnum.East
                    axisY2.IsLogarithmic = False
                    axisY2.Thickness = 1
                    axisY2.TickMajor = TickMarksEnum.Outside
                    axisY2.TickMinor = TickMarksEnum.Outside
                    axisY2 = Nothing
                    Return

                End If

            End If

            ' A bar chart that is neither 100 percent stacked nor 3D skips both branches below and
            ' uses the fallback setup.
            If Me.ChartGroups.Group0.ChartType = Chart2DTypeEnum.Bar Then

                If Me.ChartGroups.Group0.Stacked100Percent Then

                    Dim axisY2 As Axis = Me.ChartArea.AxisY2
                    axisY2.AnnoMethod = AnnotationMethodEnum.Values
                    axisY2.AnnoFormat = FormatEnum.NumericPercentage
                    axisY2.AutoMin = True
                    axisY2.AutoMax = True
                    axisY2.AutoMajor = True
                    axisY2.AutoMinor = True
                    axisY2.AutoOrigin = True
                    axisY2.Origin = 0.0R
                    axisY2.Compass = CompassEnum.East
                    axisY2.IsLogarithmic = False
                    axisY2.Thickness = 1
                    axisY2.TickMajor = TickMarksEnum.Outside
                    axisY2.TickMinor = TickMarksEnum.Outside
                    axisY2 = Nothing
                    Return

                ElseIf Me.ChartGroups.Group0.Bar.Use3D Then

                    Dim axisY2 As Axis = Me.ChartArea.AxisY2
                    axisY2.AnnoMethod = AnnotationMethodEnum.Values
                    axisY2.AnnoFormat = FormatEnum.NumericManual
                    axisY2.AutoMin = True
                    axisY2.AutoMax = True
                    axisY2.AutoMajor = True
                    axisY2.AutoMinor = True
                    ' Turning AutoOrigin off keeps the origin at the 0 assigned on the next line.
                    axisY2.AutoOrigin = False
                    axisY2.Origin = 0.0R
                    axisY2.Compass = CompassEnum.East
                    axisY2.IsLogarithmic = False

                    ' A negative minimum becomes a fixed lower bound with AutoMin switched off;
                    ' otherwise Min is set to 0 and AutoMin stays on.
                    If Me.PivotGraphData.MinY2 < 0.0R Then
                        axisY2.Min = Me.PivotGraphData.MinY2
                        axisY2.AutoMin = False
                    Else
                        axisY2.Min = 0.0R
                    End If

                    ' Share the larger maximum of both value axes.
                    If Me.PivotGraphData.MaxY > Me.PivotGraphData.MaxY2 Then
                        axisY2.Max = Me.PivotGraphData.MaxY
                    Else
                        axisY2.Max = Me.PivotGraphData.MaxY2
                    End If

                    ' Select Case True takes the first case that holds. A maximum of 2500 matches
                    ' the second case, and the comma before the decimal point divides by 1000, so
                    ' 2500 shows as 2.50 K. A maximum of exactly 1000, or one of 0 or below,
                    ' matches none of the first three cases and falls back to "n".
                    Select Case True
                        Case axisY2.Max > 0.0R AndAlso axisY2.Max < 1000.0R
                            axisY2.AnnoFormatString = "#,#0.00"
                        Case axisY2.Max > 1000.0R AndAlso axisY2.Max < 1000000.0R
                            axisY2.AnnoFormatString = "#,#0,.00 K"
                        Case axisY2.Max >= 1000000.0R
                            ' Two scaling commas divide by one million, so 3,400,000 shows as 3.40
                            ' M.
                            axisY2.AnnoFormatString = "#,#0,,.00 M"
                        Case Else
                            axisY2.AnnoFormatString = "n"
                    End Select

                    axisY2.Thickness = 1
                    axisY2.TickMajor = TickMarksEnum.Outside
                    axisY2.TickMinor = TickMarksEnum.Outside
                    axisY2 = Nothing

                    ' Set the 3D view of the plot area.
                    Dim chartPlotArea As PlotArea = CType(Me.ChartArea.PlotArea, PlotArea)
                    ' The 3D view is changed only in this branch; the other paths leave the plot
                    ' area's View3D settings as they were.
                    chartPlotArea.View3D.Depth = 45
                    chartPlotArea.View3D.Elevation = 30
                    chartPlotArea.View3D.Rotation = 45
                    chartPlotArea.View3D.Shading = ShadingEnum.ColorDark
                    chartPlotArea = Nothing
                    Return

                End If

            End If

            ' Reached by line charts, area charts not stacked to 100 percent, bar charts that are
            ' neither 100 percent stacked nor 3D, and any other chart type.
            Dim otherAxisY2 As Axis = Me.ChartArea.AxisY2
            otherAxisY2.AnnoMethod = AnnotationMethodEnum.Values
            otherAxisY2.AnnoFormat = FormatEnum.NumericManual
            otherAxisY2.AutoMin = True
            otherAxisY2.AutoMax = True
            otherAxisY2.AutoMajor = True
            otherAxisY2.AutoMinor = True
            otherAxisY2.AutoOrigin = False
            otherAxisY2.Origin = 0.0R
            otherAxisY2.Compass = CompassEnum.East
            otherAxisY2.IsLogarithmic = False

            If Me.PivotGraphData.MinY2 < 0.0R Then
                otherAxisY2.Min = Me.PivotGraphData.MinY2
                otherAxisY2.AutoMin = False
            Else
                otherAxisY2.Min = 0.0R
            End If

            ' Stacked charts size the axis from StackedMaxY and StackedMaxY2, and the larger of
            ' the two becomes the axis maximum.
            If isStacked Then

                If Me.PivotGraphData.StackedMaxY > Me.PivotGraphData.StackedMaxY2 Then
                    otherAxisY2.Max = Me.PivotGraphData.StackedMaxY
                Else
                    otherAxisY2.Max = Me.PivotGraphData.StackedMaxY2
                End If

            Else

                If Me.PivotGraphData.MaxY > Me.PivotGraphData.MaxY2 Then
                    otherAxisY2.Max = Me.PivotGraphData.MaxY
                Else
                    otherAxisY2.Max = Me.PivotGraphData.MaxY2
                End If

            End If

            ' Uses the same thresholds as the 3D bar branch, so both paths label the axis in the
            ' same way.
            Select Case True
                Case otherAxisY2.Max > 0.0R AndAlso otherAxisY2.Max < 1000.0R
                    otherAxisY2.AnnoFormatString = "#,#0.00"
                Case otherAxisY2.Max > 1000.0R AndAlso otherAxisY2.Max < 1000000.0R
                    otherAxisY2.AnnoFormatString = "#,#0,.00 K"
                Case otherAxisY2.Max >= 1000000.0R
                    otherAxisY2.AnnoFormatString = "#,#0,,.00 M"
                Case Else
                    otherAxisY2.AnnoFormatString = "n"
            End Select

            otherAxisY2.Thickness = 1
            otherAxisY2.TickMajor = TickMarksEnum.Outside
            otherAxisY2.TickMinor = TickMarksEnum.Outside
            ' This clears only the local variable; the settings stay on ChartArea.AxisY2.
            otherAxisY2 = Nothing

        End Sub

#End Region

    End Class

End Namespace
