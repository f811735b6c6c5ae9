' Copies per-series styling from the pivot graph settings onto the chart's groups. The
' parameterless overload styles chart group 0 with ChartDataSeries0 and the primary graph type,
' then group 1 with ChartDataSeries1 and Graph2dType2, but only when secondary measures exist. The
' three-argument overload walks a group's chart series in order and pairs each one by position
' with a stored series. It copies fill, line and symbol settings, then hides markers or lines for
' some graph types. In both overloads, any exception ends styling at that point and is caught
' without being reported.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls


Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph
        Inherits C1.Win.C1Chart.C1Chart
        Implements Common.ISuperToolTip
        Implements Cydalio.Olap.Data.IPivotGraph2D
        Implements Cydalio.Solutions.IQuery
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Common.ILicense
        Implements INewWindow
        Implements IRemoveFromOwner

        ''' <summary>
        ''' Group 0 is styled first, so if it throws, the catch skips group 1 as well.
        ''' </summary>
        Public Overridable Sub SetStylesForGraph()
            Dim MyGroup As Graph.PivotGraphChartDataSeries
            Dim HasSecondaryGraph As Boolean

            Try
                Dim MyChartGroup As C1.Win.C1Chart.ChartGroup

                ' Chart group 0 pairs with the first data series settings and the primary graph type.
                MyChartGroup = CType(Me.ChartGroups.Group0, C1.Win.C1Chart.ChartGroup)

                MyGroup = Me.PivotGraphSetting.PivotGraphChart.ChartDataSeries0
                Me.SetStylesForGraph(MyChartGroup, MyGroup, Me.Graph2dType)

                ' With no secondary measures, the count is 0 and group 1 keeps whatever style it
                ' already had.
                HasSecondaryGraph = Me.SecondaryMeasures.Count > 0

                ' Chart group 1 is styled from the second data series settings with the second graph type, only when
                ' a secondary graph exists.
                If HasSecondaryGraph = True Then
                    MyChartGroup = CType(Me.ChartGroups.Group1, C1.Win.C1Chart.ChartGroup)

                    MyGroup = Me.PivotGraphSetting.PivotGraphChart.ChartDataSeries1
                    Me.SetStylesForGraph(MyChartGroup, MyGroup, Me.Graph2dType2)
                End If

            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Results depend on the chart series order matching the order of the entries in MyGroup.
        ''' </summary>
        Public Sub SetStylesForGraph(ByVal MyChartGroup As C1.Win.C1Chart.ChartGroup, ByVal MyGroup As Graph.PivotGraphChartDataSeries, ByVal MyGraphType As Graph.Graph2dType)
            Dim MyData As C1.Win.C1Chart.ChartDataSeries
            Dim MySeries As Graph.PivotGraphSeries
            Dim i As Integer

            Try

                i = 0

                For Each MyData In MyChartGroup.ChartData.SeriesList
                    ' The counter i makes the nth chart series read the nth stored setting. With
                    ' three chart series, they read MyGroup(0), MyGroup(1) and MyGroup(2).
                    MySeries = CType(MyGroup(i), Graph.PivotGraphSeries)

                    ' A chart series with no stored setting keeps its current style.
                    If MySeries Is Nothing = False Then
                        With MyData
                            .FillStyle.Color1 = MySeries.Color
                            .FillStyle.Color2 = MySeries.Color2
                            ' The stored fill, gradient, hatch, pattern and marker values are
                            ' converted to the chart enums by numeric value.
                            .FillStyle.FillType = CType(MySeries.FillType, C1.Win.C1Chart.FillTypeEnum)

                            ' Gradient and hatch styles are only written when they match the fill
                            ' type. Otherwise the chart's earlier values are left in place.
                            If .FillStyle.FillType = C1.Win.C1Chart.FillTypeEnum.Gradient Then
                                .FillStyle.GradientStyle = CType(MySeries.gradientstyle, C1.Win.C1Chart.GradientStyleEnum)
                            End If

                            If .FillStyle.FillType = C1.Win.C1Chart.FillTypeEnum.Hatch Then
                                .FillStyle.HatchStyle = CType(MySeries.HatchStyle, C1.Win.C1Chart.HatchStyleEnum)
                            End If

                            .LineStyle.Color = MySeries.outline
                            .LineStyle.Pattern = CType(MySeries.LinePattern, C1.Win.C1Chart.LinePatternEnum)
                            .LineStyle.Thickness = MySeries.Thickness
                            .SymbolStyle.Color = MySeries.SymbolColor
                            ' This shape can still be replaced by the graph-type rules below.
                            .SymbolStyle.Shape = CType(MySeries.MarkerStyle, C1.Win.C1Chart.SymbolShapeEnum)
                            .SymbolStyle.Size = MySeries.Size

                            ' On an XYPlot group, line and area graphs lose their markers, while
                            ' scatter graphs lose the connecting line. Any other graph type keeps
                            ' the copied settings.
                            If MyChartGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot Then
                                Select Case MyGraphType
                                    Case Graph.Graph2dType.Line2d, Graph.Graph2dType.Line3d
                                        .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                                    Case Graph.Graph2dType.Area2d
                                        .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                                    Case Graph.Graph2dType.Area3d
                                        .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                                    Case Graph.Graph2dType.Scatter
                                        .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.None
                                End Select
                            End If

                            ' A Step group follows the same rules as XYPlot, so a Line2d step
                            ' chart shows no markers.
                            If MyChartGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Step Then
                                Select Case MyGraphType
                                    Case Graph.Graph2dType.Line2d, Graph.Graph2dType.Line3d
                                        .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                                    Case Graph.Graph2dType.Area2d
                                        .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                                    Case Graph.Graph2dType.Area3d
                                        .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                                    Case Graph.Graph2dType.Scatter
                                        .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.None
                                End Select
                            End If

                        End With
                    End If

                    ' The counter advances even for skipped series, which keeps later chart series
                    ' paired with the right stored settings.
                    i = i + 1
                Next

            Catch ex As Exception
            End Try

        End Sub

    End Class
End Namespace
