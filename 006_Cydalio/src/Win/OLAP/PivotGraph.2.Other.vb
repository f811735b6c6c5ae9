' Left out (README): UpdateChartGroup rests on fit and selector helpers (C1ChartFit, C1ChartSelector, C1GroupFit, IsGroupLabelsExists), a Me.ChartType and saved chart-area margins that no part holds; written plainly in PivotGraph.Chart.Gaps.vb, which the Graph2dType setters call; moved line for line from PivotGraph.2.vb.
Imports Cydalio.Common
Imports Cydalio.Common.Dialog
Imports Cydalio.Common.Enums
Imports Cydalio.Common.Data
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Olap
Imports Cydalio.Common.Dialog.Options
Imports Cydalio.Win.Controls
Imports C1.Win.C1Chart
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing

Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph

        ''' <summary>
        ''' Turns a Graph2dType choice into settings on one C1Chart ChartGroup and on the chart area
        ''' it draws in. First it resets the group's Stacked, Is100Percent, Use3D, bar Appearance
        ''' and MultiRow flags, then lets one Select case choose the C1 chart type and flags, with
        ''' the horizontal bar cases also setting ChartArea.Inverted. Next it calls the selector and
        ''' fit helpers and restyles every series by the resulting C1 chart type. After that it sets
        ''' mouse interaction, highlighting and, for 3D groups, chart-area margins taken from the
        ''' PivotGraphSetting. Each of the four stages sits in its own Try block that discards any
        ''' exception, so a failure leaves that stage partly applied while the later stages still
        ''' run. The pie, doughnut and radar flags, offsets and series styles read the control's own
        ''' ChartType property rather than the MyGraph2dType argument, so for those types the two
        ''' must agree.
        ''' </summary>
        Private Sub UpdateChartGroup(ByVal MyGroup As ChartGroup, ByVal MyGraph2dType As Graph2dType)
            ' A missing group ends the call before anything is changed, including
            ' ChartArea.Inverted.
            If MyGroup Is Nothing Then
                Exit Sub
            End If
            ' A hidden group is skipped the same way, so the chart area keeps whatever orientation
            ' and margins an earlier call left it with.
            If Not MyGroup.Visible Then
                Exit Sub
            End If
            ' Every call starts from a vertical layout, and only the horizontal "Bar..." cases set
            ' Inverted back to True. Inverted belongs to the chart area, not to the group, so when
            ' several groups are updated the last visible group decides the orientation for all of
            ' them.
            Me.ChartArea.Inverted = False

            Try
                ' These resets come before the Select so that each case only has to turn on the
                ' flags it needs. Without them, switching from ColumnStacked100 to ColumnClustered
                ' would leave Stacked and Is100Percent on.
                MyGroup.Stacked = False
                MyGroup.Is100Percent = False
                MyGroup.Use3D = False
                MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Normal
                MyGroup.Bar.MultiRow = False
                Select Case MyGraph2dType
                    ' Column cases all use the C1 Bar type with Inverted left False. They differ
                    ' only in Stacked, Is100Percent, Use3D, MultiRow and bar Appearance. For
                    ' example, ColumnStacked100 ends with Bar, Stacked True, Is100Percent True and
                    ' Use3D False from the reset above.
                    Case Graph2dType.ColumnClustered
                        '2d Column
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                    Case Graph2dType.ColumnStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                    Case Graph2dType.ColumnStacked100
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                    ' The 3D clustered and stacked column variants add Use3D but keep a single row
                    ' of bars, because MultiRow stays False.
                    Case Graph2dType.Column3DClustered
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Use3D = True
                    Case Graph2dType.Column3DStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Use3D = True
                    Case Graph2dType.Column3DStacked100
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                        MyGroup.Use3D = True
                    ' The plain "3D" variant is the only column form with MultiRow True. The
                    ' margin block at the end of this method then raises the left, top and right
                    ' margins to at least 15.
                    Case Graph2dType.Column3D
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Use3D = True
                        MyGroup.Bar.MultiRow = True
                    ' Cylinder, cone and pyramid shapes set Use3D True in every variant, including
                    ' the clustered one, so they always take the 3D margin handling at the end.
                    Case Graph2dType.CylinderColumnClustered
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cylinder
                        MyGroup.Use3D = True
                    Case Graph2dType.CylinderColumnStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cylinder
                        MyGroup.Use3D = True
                    Case Graph2dType.CylinderColumnStacked100
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cylinder
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                        MyGroup.Use3D = True
                    Case Graph2dType.CylinderColumn3D
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cylinder
                        MyGroup.Use3D = True
                        MyGroup.Bar.MultiRow = True
                    Case Graph2dType.ConeColumnClustered
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cone
                        MyGroup.Use3D = True
                    Case Graph2dType.ConeColumnStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cone
                        MyGroup.Use3D = True
                    Case Graph2dType.ConeColumnStacked100
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cone
                        MyGroup.Use3D = True
                    Case Graph2dType.ConeColumn3D
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cone
                        MyGroup.Use3D = True
                        MyGroup.Bar.MultiRow = True
                    Case Graph2dType.PyramidColumnClustered
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Pyramid
                        MyGroup.Use3D = True
                    Case Graph2dType.PyramidColumnStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Pyramid
                        MyGroup.Use3D = True
                    Case Graph2dType.PyramidColumnStacked100
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Pyramid
                        MyGroup.Use3D = True
                    Case Graph2dType.PyramidColumn3D
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Pyramid
                        MyGroup.Use3D = True
                        MyGroup.Bar.MultiRow = True
                    ' Scatter and line share the XYPlot type. What makes scatter different is
                    ' applied later in the XYPlot styling block: no connecting line and box
                    ' symbols.
                    Case Graph2dType.XYScatter
                        '2d Point
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
                    ' Line and LineMarkers give the group identical settings here. The markers are
                    ' added per series in the XYPlot styling block, which is keyed on
                    ' MyGraph2dType.
                    Case Graph2dType.Line, Graph2dType.LineMarkers
                        '2d Line
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
                    Case Graph2dType.LineStacked, Graph2dType.LineMarkersStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
                        MyGroup.Stacked = True
                    Case Graph2dType.Line3D
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
                        MyGroup.Use3D = True
                    Case Graph2dType.Line3DStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
                        MyGroup.Stacked = True
                        MyGroup.Use3D = True
                    ' Horizontal bar cases mirror the column cases one for one. The only addition
                    ' is Inverted True, which swaps the axes so the bars run sideways.
                    Case Graph2dType.BarClustered
                        '2d Bar
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                    Case Graph2dType.BarStacked
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                    Case Graph2dType.BarStacked100
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                    Case Graph2dType.Bar3DClustered
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Use3D = True
                    Case Graph2dType.Bar3DStacked
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Use3D = True
                    Case Graph2dType.Bar3DStacked100
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                        MyGroup.Use3D = True
                    Case Graph2dType.Bar3D
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Use3D = True
                        MyGroup.Bar.MultiRow = True
                    ' As in the column forms, every shaped horizontal bar sets Use3D True, and the
                    ' "3D" form also sets MultiRow True.
                    Case Graph2dType.CylinderBarClustered
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cylinder
                        MyGroup.Use3D = True
                    Case Graph2dType.CylinderBarStacked
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cylinder
                        MyGroup.Use3D = True
                    Case Graph2dType.CylinderBarStacked100
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cylinder
                        MyGroup.Use3D = True
                    Case Graph2dType.CylinderBar3D
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cylinder
                        MyGroup.Use3D = True
                        MyGroup.Bar.MultiRow = True
                    Case Graph2dType.ConeBarClustered
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cone
                        MyGroup.Use3D = True
                    Case Graph2dType.ConeBarStacked
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cone
                        MyGroup.Use3D = True
                    Case Graph2dType.ConeBarStacked100
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cone
                        MyGroup.Use3D = True
                    Case Graph2dType.ConeBar3D
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Cone
                        MyGroup.Use3D = True
                        MyGroup.Bar.MultiRow = True
                    Case Graph2dType.PyramidBarClustered
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Pyramid
                        MyGroup.Use3D = True
                    Case Graph2dType.PyramidBarStacked
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Pyramid
                        MyGroup.Use3D = True
                    Case Graph2dType.PyramidBarStacked100
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Pyramid
                        MyGroup.Use3D = True
                    Case Graph2dType.PyramidBar3D
                        Me.ChartArea.Inverted = True
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        MyGroup.Bar.Appearance = C1.Win.C1Chart.BarAppearanceEnum.Pyramid
                        MyGroup.Use3D = True
                        MyGroup.Bar.MultiRow = True
                    ' Every pie variant maps to the C1 Pie type, but Use3D and Stacked are worked
                    ' out from Me.ChartType rather than from the case value. For example, with
                    ' Me.ChartType = Pie3DExploded, Use3D is True and Stacked is False.
                    Case Graph2dType.Pie, Graph2dType.PieExploded, Graph2dType.Pie3D, Graph2dType.Pie3DExploded, _
                    Graph2dType.PieStacked, Graph2dType.Pie3DStacked
                        '2d Pie
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Pie
                        MyGroup.Use3D = (Me.ChartType = Graph2dType.Pie3D) OrElse (Me.ChartType = Graph2dType.Pie3DExploded) OrElse (Me.ChartType = Graph2dType.Pie3DStacked)
                        MyGroup.Stacked = (Me.ChartType = Graph2dType.PieStacked) OrElse (Me.ChartType = Graph2dType.Pie3DStacked)
                    ' Area variants use the same pattern of flags as the column cases but without
                    ' MultiRow or bar shapes.
                    Case Graph2dType.Area
                        '2d Area
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Area
                    Case Graph2dType.AreaStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Area
                        MyGroup.Stacked = True
                    Case Graph2dType.AreaStacked100
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Area
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                    Case Graph2dType.Area3D
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Area
                        MyGroup.Use3D = True
                    Case Graph2dType.Area3DStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Area
                        MyGroup.Use3D = True
                        MyGroup.Stacked = True
                    Case Graph2dType.Area3DStacked100
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Area
                        MyGroup.Use3D = True
                        MyGroup.Stacked = True
                        MyGroup.Is100Percent = True
                    ' Bubble and Bubble3D differ only in Use3D. The bubble sizing and symbols are
                    ' applied after the fit helpers run.
                    Case Graph2dType.Bubble
                        '2d Bubble
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bubble
                    Case Graph2dType.Bubble3D
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bubble
                        MyGroup.Use3D = True
                    ' The step variants copy the line cases: the group flags are set here and
                    ' markers are added in the Step styling block.
                    Case Graph2dType.StepLine, Graph2dType.StepLineMarkers
                        '2d Step
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Step
                    Case Graph2dType.StepLineStacked, Graph2dType.StepLineMarkersStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Step
                        MyGroup.Stacked = True
                    Case Graph2dType.StepLine3D
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Step
                        MyGroup.Use3D = True
                    Case Graph2dType.StepLine3DStacked
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Step
                        MyGroup.Stacked = True
                        MyGroup.Use3D = True
                    ' Doughnuts also use the C1 Pie type. The later pie block tells them apart
                    ' from pies by an InnerRadius of 30 instead of 0, again reading Me.ChartType.
                    Case Graph2dType.Doughnut, Graph2dType.DoughnutExploded, Graph2dType.Doughnut3D, _
                    Graph2dType.Doughnut3DExploded, Graph2dType.DoughnutStacked
                        '2d Doughnut
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Pie
                        MyGroup.Use3D = (Me.ChartType = Graph2dType.Doughnut3D) OrElse (Me.ChartType = Graph2dType.Doughnut3DExploded)
                        MyGroup.Stacked = (Me.ChartType = Graph2dType.DoughnutStacked) OrElse (Me.ChartType = Graph2dType.Doughnut3DStacked)
                    ' Every radar variant sets Use3D True. Stacked and Filled both come from
                    ' Me.ChartType, so RadarFilledStacked sets both to True and RadarMarkers sets
                    ' neither.
                    Case Graph2dType.Radar, Graph2dType.RadarMarkers, Graph2dType.RadarStacked, _
                    Graph2dType.RadarFilled, Graph2dType.RadarFilledStacked
                        '2d Radar
                        MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Radar
                        MyGroup.Stacked = (Me.ChartType = Graph2dType.RadarStacked) OrElse (Me.ChartType = Graph2dType.RadarFilledStacked)
                        MyGroup.Use3D = True
                        ' The radar orientation is fixed on each call: not reversed, Degrees off
                        ' and a start angle of zero, which overrides any earlier radar setup of
                        ' this group.
                        MyGroup.Radar.Reversed = False
                        MyGroup.Radar.Filled = (Me.ChartType = Graph2dType.RadarFilled) OrElse (Me.ChartType = Graph2dType.RadarFilledStacked)
                        MyGroup.Radar.Degrees = False
                        MyGroup.Radar.StartAngle = 0D
                End Select
                ' These helpers run after the type and flags are final but before the per-series
                ' styling, so they see the new group type. The group-level fit runs only when
                ' IsGroupLabelsExists is True.
                C1ChartSelector(Me)
                C1ChartFit(Me)
                If IsGroupLabelsExists Then C1GroupFit(Me)
                ' Bubbles are sized by diameter between 2 and 10. Every series loses its
                ' connecting line and is drawn with box symbols.
                If MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bubble Then
                    MyGroup.Bubble.Method = C1.Win.C1Chart.BubbleMethodEnum.Diameter
                    MyGroup.Bubble.MinimumSize = 2
                    MyGroup.Bubble.MaximumSize = 10
                    For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                        mySeries.LineStyle.Pattern = LinePatternEnum.None
                        mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Box
                    Next
                End If

                ' Pie and doughnut groups zero the left, top and right margins, while the bottom
                ' margin is left as it was. InnerRadius and Offset then depend on Me.ChartType.
                ' For example, DoughnutExploded gives InnerRadius 30 and Offset 30 on every
                ' series. PieStacked, Pie3DStacked and DoughnutStacked match none of the four
                ' tests below, so their InnerRadius and offsets stay as before.
                If MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Pie Then
                    Me.ChartArea.Style.Margins.Left = 0
                    Me.ChartArea.Style.Margins.Top = 0
                    Me.ChartArea.Style.Margins.Right = 0
                    If Me.ChartType = Graph2dType.PieExploded OrElse Me.ChartType = Graph2dType.Pie3DExploded Then
                        ' Exploded pies are solid (InnerRadius 0), and each slice is pushed out by
                        ' an Offset of 30.
                        MyGroup.Pie.InnerRadius = 0
                        For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                            mySeries.Offset = 30
                        Next
                    End If
                    ' Plain pies reset the offsets to 0 so that slices exploded by an earlier
                    ' setting are pulled back in.
                    If Me.ChartType = Graph2dType.Pie OrElse Me.ChartType = Graph2dType.Pie3D Then
                        MyGroup.Pie.InnerRadius = 0
                        For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                            mySeries.Offset = 0
                        Next
                    End If
                    ' Exploded doughnuts pair the 30 inner radius with the same 30 offset that
                    ' exploded pies use.
                    If Me.ChartType = Graph2dType.DoughnutExploded OrElse Me.ChartType = Graph2dType.Doughnut3DExploded Then
                        MyGroup.Pie.InnerRadius = 30
                        For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                            mySeries.Offset = 30
                        Next
                    End If
                    ' Plain doughnuts keep the hole but reset the offsets to 0.
                    If Me.ChartType = Graph2dType.Doughnut OrElse Me.ChartType = Graph2dType.Doughnut3D Then
                        MyGroup.Pie.InnerRadius = 30
                        For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                            mySeries.Offset = 0
                        Next
                    End If
                End If

                ' Radar series styling is keyed on Me.ChartType. RadarMarkers alone gets box
                ' symbols, and the other listed radar types get a solid line with no symbols. If
                ' Me.ChartType is not a radar type, the series keep their current styles.
                If MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Radar Then
                    Select Case Me.ChartType
                        Case Graph2dType.Radar, Graph2dType.RadarStacked, Graph2dType.RadarFilled, Graph2dType.RadarFilledStacked
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                            Next
                        Case Graph2dType.RadarMarkers
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Box
                            Next
                    End Select
                End If

                ' XYPlot series styling is keyed on MyGraph2dType, unlike the radar block. Scatter
                ' gets no line and box symbols, the two "Markers" types get a solid line with
                ' boxes, and every other XYPlot type gets a solid line with no symbols.
                If MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot Then
                    Select Case MyGraph2dType
                        Case Graph2dType.XYScatter
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.None
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Box
                            Next
                        ' Stacked and unstacked lines style their series the same way. Stacking
                        ' itself was already set on the group.
                        Case Graph2dType.Line, Graph2dType.LineStacked
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                            Next
                        Case Graph2dType.LineMarkers, Graph2dType.LineMarkersStacked
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Box
                            Next
                        ' Line3D and Line3DStacked get the same styling as plain Line. Their 3D
                        ' look comes only from Use3D on the group.
                        Case Graph2dType.Line3D
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                            Next
                        Case Graph2dType.Line3DStacked
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                            Next
                    End Select
                End If

                ' Step styling follows the XYPlot rules exactly: the "Markers" step types get box
                ' symbols, and every other step type gets a solid line with no symbols.
                If MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Step Then
                    Select Case MyGraph2dType
                        Case Graph2dType.StepLine, Graph2dType.StepLineStacked
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                            Next
                        Case Graph2dType.StepLineMarkers, Graph2dType.StepLineMarkersStacked
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Box
                            Next
                        Case Graph2dType.StepLine3D
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                            Next
                        Case Graph2dType.StepLine3DStacked
                            For Each mySeries As ChartDataSeries In MyGroup.ChartData.SeriesList
                                mySeries.LineStyle.Pattern = LinePatternEnum.Solid
                                mySeries.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                            Next
                    End Select
                End If
            Catch ex As Exception
            End Try

            ' Interaction is turned on every time. Actions at index 0 and index 3 both act on the
            ' X and Y axes with no modifier key, index 0 on the right mouse button and index 3 on
            ' the left. The collection must hold at least four actions. Otherwise the exception is
            ' discarded, and index 0 may already have been changed.
            Try
                Me.Interaction.Enabled = True
                Me.Interaction.Actions(0).Axis = C1.Win.C1Chart.AxisFlagEnum.AxisX Or C1.Win.C1Chart.AxisFlagEnum.AxisY
                Me.Interaction.Actions(0).Modifier = Keys.None
                Me.Interaction.Actions(0).MouseButton = MouseButtons.Right
                Me.Interaction.Actions(3).Axis = C1.Win.C1Chart.AxisFlagEnum.AxisX Or C1.Win.C1Chart.AxisFlagEnum.AxisY
                Me.Interaction.Actions(3).Modifier = Keys.None
                Me.Interaction.Actions(3).MouseButton = MouseButtons.Left
            Catch ex As Exception
            End Try

            ' This block reads ChartType and Stacked as the first block left them, so it must stay
            ' after that block. If the first block threw before setting ChartType, the group's
            ' previous type decides here.
            Try
                If MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot OrElse MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Step Then
                    ' Stacked line and step groups highlight a whole series on mouse move.
                    ' Unstacked ones highlight only when highlighting is invoked.
                    If MyGroup.Stacked Then
                        MyGroup.ChartData.Highlight.Activation = C1.Win.C1Chart.HighlightActivationEnum.MouseMove
                    Else
                        MyGroup.ChartData.Highlight.Activation = C1.Win.C1Chart.HighlightActivationEnum.Invoke
                    End If
                    MyGroup.ChartData.Highlight.PlotElement = C1.Win.C1Chart.PlotElementEnum.Series
                Else
                    ' Bar, pie, area, bubble and radar groups highlight single points rather than
                    ' series, and only when invoked.
                    MyGroup.ChartData.Highlight.Activation = C1.Win.C1Chart.HighlightActivationEnum.Invoke
                    MyGroup.ChartData.Highlight.PlotElement = C1.Win.C1Chart.PlotElementEnum.Points
                End If
            Catch ex As Exception
            End Try

            Try
                ' If PivotGraphSetting holds another type, CType throws and the exception is
                ' discarded, so the margins stay untouched. If it is Nothing, the margin step is
                ' skipped.
                Dim mySetting As PivotGraphSetting = CType(Me.PivotGraphSetting, PivotGraphSetting)

                If mySetting IsNot Nothing Then
                    ' Margins are adjusted only for 3D groups. XYPlot, Bar, Area and Step copy the
                    ' saved left, top and right margins, while Pie and Radar zero them. Non-3D
                    ' groups keep their current margins, apart from the pie zeroing done earlier,
                    ' and the bottom margin is never changed here.
                    If MyGroup.Use3D Then
                        Select Case MyGroup.ChartType
                            Case C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
                                Me.ChartArea.Style.Margins.Left = mySetting.PivotGraphChartArea.Margins.Left
                                Me.ChartArea.Style.Margins.Top = mySetting.PivotGraphChartArea.Margins.Top
                                Me.ChartArea.Style.Margins.Right = mySetting.PivotGraphChartArea.Margins.Right
                            Case C1.Win.C1Chart.Chart2DTypeEnum.Pie
                                Me.ChartArea.Style.Margins.Left = 0
                                Me.ChartArea.Style.Margins.Top = 0
                                Me.ChartArea.Style.Margins.Right = 0
                            Case C1.Win.C1Chart.Chart2DTypeEnum.Bar
                                Me.ChartArea.Style.Margins.Left = mySetting.PivotGraphChartArea.Margins.Left
                                Me.ChartArea.Style.Margins.Top = mySetting.PivotGraphChartArea.Margins.Top
                                Me.ChartArea.Style.Margins.Right = mySetting.PivotGraphChartArea.Margins.Right
                                ' MultiRow bars need room for their depth, so each of the three
                                ' margins is raised to at least 15. For example, saved margins of
                                ' left 10, top 20 and right 5 become 15, 20 and 15.
                                If MyGroup.Bar.MultiRow Then
                                    If Me.ChartArea.Style.Margins.Left < 15 Then
                                        Me.ChartArea.Style.Margins.Left = 15
                                    End If
                                    If Me.ChartArea.Style.Margins.Top < 15 Then
                                        Me.ChartArea.Style.Margins.Top = 15
                                    End If
                                    If Me.ChartArea.Style.Margins.Right < 15 Then
                                        Me.ChartArea.Style.Margins.Right = 15
                                    End If
                                End If
                            Case C1.Win.C1Chart.Chart2DTypeEnum.Area
                                Me.ChartArea.Style.Margins.Left = mySetting.PivotGraphChartArea.Margins.Left
                                Me.ChartArea.Style.Margins.Top = mySetting.PivotGraphChartArea.Margins.Top
                                Me.ChartArea.Style.Margins.Right = mySetting.PivotGraphChartArea.Margins.Right
                            Case C1.Win.C1Chart.Chart2DTypeEnum.Radar
                                Me.ChartArea.Style.Margins.Left = 0
                                Me.ChartArea.Style.Margins.Top = 0
                                Me.ChartArea.Style.Margins.Right = 0
                            Case C1.Win.C1Chart.Chart2DTypeEnum.Step
                                Me.ChartArea.Style.Margins.Left = mySetting.PivotGraphChartArea.Margins.Left
                                Me.ChartArea.Style.Margins.Top = mySetting.PivotGraphChartArea.Margins.Top
                                Me.ChartArea.Style.Margins.Right = mySetting.PivotGraphChartArea.Margins.Right
                        End Select
                    End If
                End If
            Catch ex As Exception
            End Try

        End Sub

End Class
End Namespace
