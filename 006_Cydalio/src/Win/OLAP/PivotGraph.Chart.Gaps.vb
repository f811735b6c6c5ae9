Imports C1.Win.C1Chart
Imports Cydalio.Common.Graph

Namespace Win.OLAP
    ' The chart type a Graph2dType draws: the first commit's UpdateChartGroup (PivotGraph.2.Other.vb) does this
    ' through fit and selector helpers of another design; here through the chart group's own members.
    Partial Public MustInherit Class PivotGraph

        ''' <summary>
        ''' Applies one chart style to a chart group: its chart type, stacking, 100 percent, 3D, bar shape and
        ''' multi-row, the inverted axes of horizontal bars, the pie and radar settings, the series' line and
        ''' marker and the highlighting. A type matching no case keeps the group's chart type, its flags cleared.
        ''' </summary>
        Protected Sub UpdateChartGroup(ByVal MyGroup As ChartGroup, ByVal MyGraph2dType As Graph2dType)
            If MyGroup Is Nothing OrElse Not MyGroup.Visible Then Exit Sub
            Me.ChartArea.Inverted = False
            MyGroup.Stacked = False
            MyGroup.Is100Percent = False
            MyGroup.Use3D = False
            MyGroup.Bar.Appearance = BarAppearanceEnum.Normal
            MyGroup.Bar.MultiRow = False

            Select Case MyGraph2dType
                Case Graph2dType.ColumnClustered To Graph2dType.BarPyramid3DMultiRow
                    MyGroup.ChartType = Chart2DTypeEnum.Bar
                Case Graph2dType.ScatteredWithMarkers, Graph2dType.LineClustered To Graph2dType.Line3DStacked
                    MyGroup.ChartType = Chart2DTypeEnum.XYPlot
                Case Graph2dType.Pie2D To Graph2dType.Pie3DExploded, Graph2dType.Pie2DStacked, Graph2dType.Pie3DStacked,
                     Graph2dType.Doughnut2D To Graph2dType.Doughnut3DExploded, Graph2dType.Doughnut2DStacked
                    MyGroup.ChartType = Chart2DTypeEnum.Pie
                Case Graph2dType.AreaClustered To Graph2dType.Area3D100Percent
                    MyGroup.ChartType = Chart2DTypeEnum.Area
                Case Graph2dType.Bubble, Graph2dType.Bubble3D
                    MyGroup.ChartType = Chart2DTypeEnum.Bubble
                Case Graph2dType.StepClustered To Graph2dType.Step3DStacked
                    MyGroup.ChartType = Chart2DTypeEnum.Step
                Case Graph2dType.Radar To Graph2dType.RadarFilledStacked
                    MyGroup.ChartType = Chart2DTypeEnum.Radar
                    MyGroup.Radar.Reversed = False
                    MyGroup.Radar.Filled = (MyGraph2dType = Graph2dType.RadarFilled) OrElse (MyGraph2dType = Graph2dType.RadarFilledStacked)
                    MyGroup.Radar.Degrees = False
                    MyGroup.Radar.StartAngle = 0D
            End Select
            ' Horizontal bars are the column chart with the chart area inverted.
            Select Case MyGraph2dType
                Case Graph2dType.BarClustered To Graph2dType.BarPyramid3DMultiRow
                    Me.ChartArea.Inverted = True
            End Select
            Select Case MyGraph2dType
                Case Graph2dType.AreaStacked, Graph2dType.Area100Percent, Graph2dType.Area3DStacked, Graph2dType.Area3D100Percent,
                     Graph2dType.ColumnStacked, Graph2dType.Column100Percent, Graph2dType.Column3DStacked, Graph2dType.Column3D100Percent,
                     Graph2dType.ColumnCylinder3DStacked, Graph2dType.ColumnCylinder3D100Percent, Graph2dType.ColumnCone3DStacked,
                     Graph2dType.ColumnCone3D100Percent, Graph2dType.ColumnPyramid3DStacked, Graph2dType.ColumnPyramid3D100Percent,
                     Graph2dType.BarStacked, Graph2dType.Bar100Percent, Graph2dType.Bar3DStacked, Graph2dType.Bar3D100Percent,
                     Graph2dType.BarCylinder3DStacked, Graph2dType.BarCylinder3D100Percent, Graph2dType.BarCone3DStacked,
                     Graph2dType.BarCone3D100Percent, Graph2dType.BarPyramid3DStacked, Graph2dType.BarPyramid3D100Percent,
                     Graph2dType.LineStacked, Graph2dType.LineStackedMarker, Graph2dType.Line3DStacked, Graph2dType.StepStacked,
                     Graph2dType.StepStackedMarker, Graph2dType.Step3DStacked, Graph2dType.Pie2DStacked, Graph2dType.Pie3DStacked,
                     Graph2dType.Doughnut2DStacked, Graph2dType.RadarStacked, Graph2dType.RadarFilledStacked
                    MyGroup.Stacked = True
            End Select
            Select Case MyGraph2dType
                Case Graph2dType.Area100Percent, Graph2dType.Area3D100Percent, Graph2dType.Column100Percent, Graph2dType.Column3D100Percent,
                     Graph2dType.ColumnCylinder3D100Percent, Graph2dType.ColumnCone3D100Percent, Graph2dType.ColumnPyramid3D100Percent,
                     Graph2dType.Bar100Percent, Graph2dType.Bar3D100Percent, Graph2dType.BarCylinder3D100Percent,
                     Graph2dType.BarCone3D100Percent, Graph2dType.BarPyramid3D100Percent
                    MyGroup.Is100Percent = True
            End Select
            Select Case MyGraph2dType
                Case Graph2dType.Area3DClustered To Graph2dType.Area3D100Percent, Graph2dType.Column3DClustered To Graph2dType.ColumnPyramid3DMultiRow,
                     Graph2dType.Bar3DClustered To Graph2dType.BarPyramid3DMultiRow, Graph2dType.Line3DClustered, Graph2dType.Line3DStacked,
                     Graph2dType.Pie3D, Graph2dType.Pie3DExploded, Graph2dType.Pie3DStacked, Graph2dType.Bubble3D, Graph2dType.Step3DClustered,
                     Graph2dType.Step3DStacked, Graph2dType.Doughnut3D, Graph2dType.Doughnut3DExploded, Graph2dType.Radar To Graph2dType.RadarFilledStacked
                    MyGroup.Use3D = True
            End Select
            Select Case MyGraph2dType
                Case Graph2dType.ColumnCylinder3DClustered To Graph2dType.ColumnCylinder3DMultiRow, Graph2dType.BarCylinder3DClustered To Graph2dType.BarCylinder3DMultiRow
                    MyGroup.Bar.Appearance = BarAppearanceEnum.Cylinder
                Case Graph2dType.ColumnCone3DClustered To Graph2dType.ColumnCone3DMultiRow, Graph2dType.BarCone3DClustered To Graph2dType.BarCone3DMultiRow
                    MyGroup.Bar.Appearance = BarAppearanceEnum.Cone
                Case Graph2dType.ColumnPyramid3DClustered To Graph2dType.ColumnPyramid3DMultiRow, Graph2dType.BarPyramid3DClustered To Graph2dType.BarPyramid3DMultiRow
                    MyGroup.Bar.Appearance = BarAppearanceEnum.Pyramid
            End Select
            Select Case MyGraph2dType
                Case Graph2dType.Column3DMultiRow, Graph2dType.ColumnCylinder3DMultiRow, Graph2dType.ColumnCone3DMultiRow, Graph2dType.ColumnPyramid3DMultiRow,
                     Graph2dType.Bar3DMultiRow, Graph2dType.BarCylinder3DMultiRow, Graph2dType.BarCone3DMultiRow, Graph2dType.BarPyramid3DMultiRow
                    MyGroup.Bar.MultiRow = True
            End Select

            If MyGroup.ChartType = Chart2DTypeEnum.Bubble Then
                ' Bubble sizes are diameters, between 2 and 10.
                MyGroup.Bubble.Method = BubbleMethodEnum.Diameter
                MyGroup.Bubble.MinimumSize = 2
                MyGroup.Bubble.MaximumSize = 10
            End If
            If MyGroup.ChartType = Chart2DTypeEnum.Pie Then
                ' Pies fill the chart area; doughnuts have a hole of 30, exploded slices an offset of 30. The stacked
                ' pies and doughnuts keep the values the group had.
                Me.ChartArea.Style.Margins.Left = 0
                Me.ChartArea.Style.Margins.Top = 0
                Me.ChartArea.Style.Margins.Right = 0
                Select Case MyGraph2dType
                    Case Graph2dType.Pie2D To Graph2dType.Pie3DExploded, Graph2dType.Doughnut2D To Graph2dType.Doughnut3DExploded
                        MyGroup.Pie.InnerRadius = If(MyGraph2dType >= Graph2dType.Doughnut2D, 30, 0)
                        For Each MySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                            MySeries.Offset = If(MyGraph2dType = Graph2dType.Pie2DExploded OrElse MyGraph2dType = Graph2dType.Pie3DExploded OrElse
                                                 MyGraph2dType = Graph2dType.Doughnut2DExploded OrElse MyGraph2dType = Graph2dType.Doughnut3DExploded, 30, 0)
                        Next
                End Select
            End If

            ' Bubbles and scatter draw markers with no line; the marker variants of lines, steps and radars draw
            ' both; the other lines, steps and radars a solid line with no marker.
            Dim MyPattern As LinePatternEnum = LinePatternEnum.Solid
            Dim MyShape As SymbolShapeEnum = SymbolShapeEnum.None
            Dim HasLineStyle As Boolean = True
            Select Case MyGraph2dType
                Case Graph2dType.Bubble, Graph2dType.Bubble3D, Graph2dType.ScatteredWithMarkers
                    MyPattern = LinePatternEnum.None
                    MyShape = SymbolShapeEnum.Box
                Case Graph2dType.LineClusteredMarker, Graph2dType.LineStackedMarker, Graph2dType.StepClusteredMarker,
                     Graph2dType.StepStackedMarker, Graph2dType.RadarWithMarkers
                    MyShape = SymbolShapeEnum.Box
                Case Graph2dType.LineClustered To Graph2dType.Line3DStacked, Graph2dType.StepClustered To Graph2dType.Step3DStacked,
                     Graph2dType.Radar To Graph2dType.RadarFilledStacked
                Case Else
                    HasLineStyle = False
            End Select
            If HasLineStyle Then
                For Each MySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                    MySeries.LineStyle.Pattern = MyPattern
                    MySeries.SymbolStyle.Shape = MyShape
                Next
            End If

            ' Unstacked lines and steps highlight a series when invoked, stacked ones as the mouse moves over it;
            ' every other chart highlights single points.
            Dim IsLine As Boolean = MyGroup.ChartType = Chart2DTypeEnum.XYPlot OrElse MyGroup.ChartType = Chart2DTypeEnum.Step
            MyGroup.ChartData.Highlight.Activation = If(IsLine AndAlso MyGroup.Stacked, HighlightActivationEnum.MouseMove, HighlightActivationEnum.Invoke)
            MyGroup.ChartData.Highlight.PlotElement = If(IsLine, PlotElementEnum.Series, PlotElementEnum.Points)
            ' A charted group's value axis follows its stacking: up to the tallest stack, or to the greatest value.
            If MyGroup Is Me.ChartGroups.Group0 AndAlso MyGroup.ChartData.SeriesList.Count > 0 Then
                Me.PrepareAxisYMaxValue()
                Me.SetAxisYForGraph()
            End If
        End Sub

    End Class
End Namespace
