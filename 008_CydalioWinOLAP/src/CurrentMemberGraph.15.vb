Option Strict Off
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Analysis
Imports System.Windows.Forms

Public Class CurrentMemberGraph
    Inherits PivotGraph
    Protected Overrides Sub SetGraphProperties()
        ' Every chart group becomes an XY plot for all graph types, before the type-specific
        ' setup below and before the base method runs.
        For Each chartGroup1 As C1.Win.C1Chart.ChartGroup In OlapGraph.ChartGroups
            chartGroup1.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
        Next

        ' The three analysis views start from a clean state: all groups are hidden, then only
        ' groups 0 and 1 are shown again. Index 1 must exist, so the chart needs at least two
        ' chart groups.
        If GraphObject.Graph.Type = GraphEnum.RankStability Or GraphObject.Graph.Type = GraphEnum.Segmentaion Or GraphObject.Graph.Type = GraphEnum.Simulation Then
            For Each cg1 As C1.Win.C1Chart.ChartGroup In Me.OlapGraph.ChartGroups
                cg1.Visible = False
            Next
            Me.OlapGraph.ChartGroups(0).Visible = True
            Me.OlapGraph.ChartGroups(0).Stacked = False
            Me.OlapGraph.ChartGroups(1).Visible = True
            Me.OlapGraph.ChartGroups(1).Stacked = True
        End If
        ' The base call comes after the view-specific visibility settings, so whatever it sets
        ' on the groups takes precedence over them.
        MyBase.SetGraphProperties()
        ' This runs for every graph type, not only the three views. Because it comes after the
        ' base call, group 0 always ends up stacked whatever the base method set.
        Me.OlapGraph.ChartGroups(0).Stacked = True
    End Sub
    Protected Overrides Sub SetStylesForGraph()
        MyBase.SetStylesForGraph()
        ' Legend and footer colours are copied from cell (0, 0) only when the legend is shown,
        ' so GraphObject must have that cell in that case.
        If Me.GraphObject.Graph.ShowLegend Then
            MyBase.LegendStyle.BackColor = Me.GraphObject.Cell(0, 0).Legend.BackColor
            MyBase.FooterStyle.BackColor = Me.GraphObject.Cell(0, 0).Footer.BackColor
        End If
    End Sub
    Protected Overrides Sub FindAxisYMaxValue()
        ' The base value is computed first and then replaced, so the three views always get a
        ' fixed 0–100 scale whatever the data holds.
        MyBase.FindAxisYMaxValue()
        If Me.GraphObject.Graph.Type = GraphEnum.RankStability Or Me.GraphObject.Graph.Type = GraphEnum.Segmentaion Or Me.GraphObject.Graph.Type = GraphEnum.Simulation Then
            ' The fixed maximum of 100 matches the upper bound of the increase zone in
            ' InitialiseAlramZoneExpected. The zones and the axis share this scale.
            Me.AxisYMaxValue = 100
        End If
    End Sub
    Protected Overrides Sub FindAxisY2MaxValue()
        MyBase.FindAxisY2MaxValue()
        If Me.GraphObject.Graph.Type = GraphEnum.RankStability Or Me.GraphObject.Graph.Type = GraphEnum.Segmentaion Or Me.GraphObject.Graph.Type = GraphEnum.Simulation Then
            ' The secondary axis gets the same 100 ceiling so both value axes line up for
            ' these views.
            Me.AxisY2MaxValue = 100
        End If
    End Sub
    Protected Overrides Sub SetAxisXForGraph()
        MyBase.SetAxisXForGraph()
        ' Rank stability keeps only group 0 visible, even though SetGraphProperties showed
        ' group 1. Segmentation and simulation keep both groups and only hide the X axis.
        If GraphObject.Graph.Type = GraphEnum.RankStability Then
            Me.OlapGraph.ChartGroups(0).Visible = True
            Me.OlapGraph.ChartGroups(1).Visible = False
            Me.AxisX.Visible = False
        ElseIf GraphObject.Graph.Type = GraphEnum.Segmentaion Or GraphObject.Graph.Type = GraphEnum.Simulation Then
            Me.AxisX.Visible = False
        End If
    End Sub
    Protected Overrides Sub SetAxisYForGraph()
        MyBase.SetAxisYForGraph()
        If GraphObject.Graph.Type = GraphEnum.Segmentaion Or GraphObject.Graph.Type = GraphEnum.RankStability Or GraphObject.Graph.Type = GraphEnum.Simulation Then
            ' With AutoMin, AutoMax and the automatic unit spacing turned off, the fixed
            ' minimum of 0 set here is not replaced by a range taken from the data.
            Me.AxisY.AutoOrigin = True
            AxisY.Min = 0
            Me.AxisY.AutoMajor = False
            Me.AxisY.AutoMinor = False
            Me.AxisY.AutoMin = False
            Me.AxisY.AutoMax = False
            AxisY.Thickness = 1
            AxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.Inside
            AxisY.TickMinor = C1.Win.C1Chart.TickMarksEnum.Inside
            ' The Y axis is drawn over the plot contents, so the shaded alarm zones do not
            ' cover it.
            AxisY.OnTop = True

            ' Adds one value label at 60 to the Y axis. With Option Strict Off, the integer 60
            ' is converted to the string "60" for Text.
            Dim axisValueLabelabel As C1.Win.C1Chart.ValueLabel = Me.AxisY.ValueLabels.AddNewLabel
            axisValueLabelabel.NumericValue = 60
            axisValueLabelabel.Text = 60

        End If
    End Sub
    Protected Overrides Sub SetAxisY2ForGraph()
        MyBase.SetAxisY2ForGraph()
        If GraphObject.Graph.Type = GraphEnum.Segmentaion Or GraphObject.Graph.Type = GraphEnum.RankStability Or GraphObject.Graph.Type = GraphEnum.Simulation Then
            Me.AxisY2.AutoOrigin = True
            Me.AxisY2.AutoMajor = False
            Me.AxisY2.AutoMinor = False
            Me.AxisY2.AutoMin = False
            Me.AxisY2.AutoMax = False
            AxisY2.Thickness = 1
            AxisY2.TickMajor = C1.Win.C1Chart.TickMarksEnum.Inside
            AxisY2.TickMinor = C1.Win.C1Chart.TickMarksEnum.Inside
        End If
    End Sub
    Public Sub New()

    End Sub
    Private dp_t As C1.Win.C1SuperTooltip.C1SuperTooltip
    ''' <summary>
    ''' Only this constructor wires up the tooltip hiding and the double-click drill. The
    ''' parameterless constructor leaves dp_t as Nothing and attaches no handlers. dp must not
    ''' be Nothing, because MouseEnter calls Hide on it.
    ''' </summary>
    Public Sub New(ByVal dp As C1.Win.C1SuperTooltip.C1SuperTooltip)
        Me.dp_t = dp
        ' The chart takes the inherited ContextMenuStrip, so right-clicking the plot shows the
        ' same menu.
        Me.OlapGraph.ContextMenuStrip = ContextMenuStrip
        AddHandler Me.OlapGraph.MouseEnter, AddressOf OlapGraph_MouseEnter
        AddHandler Me.OlapGraph.MouseDoubleClick, AddressOf OlapGraph_MouseDoubleClick
    End Sub

    Private Sub OlapGraph_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only double-clicks inside the plot area start the MDX drill. Clicks on the legend,
        ' the axes or the header do nothing.
        If OlapGraph.ChartRegionFromCoord(e.X, e.Y) = C1.Win.C1Chart.ChartRegionEnum.PlotArea Then
            DoMdx("")
        End If

    End Sub


    Private Sub OlapGraph_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The shared C1SuperTooltip is hidden for the chart whenever the mouse enters it, so a
        ' tooltip raised elsewhere does not stay over the plot.
        dp_t.Hide(Me.OlapGraph)
    End Sub

    ''' <summary>
    ''' Adds shaded zones to group 0's plot area on the 0–100 Y scale. A decrease shades 0 to
    ''' RunningSum and an increase shades RunningSum to 100. For example, a RunningSum of 35
    ''' gives 0–35 for a decrease and 35–100 for an increase. Any other Simulation value adds no
    ''' change zone.
    ''' </summary>
    Protected Overrides Sub InitialiseAlramZoneExpected(ByVal simulaiton As SegementationSimulation)

        Select Case simulaiton.Simulation
            Case SimulationeEnum.Decrease
                Dim alarmZone1 As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmZone1.Name = "ChangeZone"
                alarmZone1.Visible = True
                alarmZone1.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmZone1.ForeColor = Color.White
                ' The decrease zone uses palette colour 1 and the increase zone uses colour 4,
                ' so the two directions look different.
                alarmZone1.BackColor = PivotGraphColorGenerator.GetDefault(1)
                alarmZone1.LowerExtent = 0
                alarmZone1.UpperExtent = simulaiton.RunningSum
            Case SimulationeEnum.Increase
                Dim alarmZone1 As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmZone1.Name = "ChangeZone"
                alarmZone1.Visible = True
                alarmZone1.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmZone1.ForeColor = Color.White
                alarmZone1.BackColor = PivotGraphColorGenerator.GetDefault(4)
                alarmZone1.LowerExtent = simulaiton.RunningSum
                alarmZone1.UpperExtent = 100
        End Select
        ' Segment zones are added only for segmentation graphs. Each segment letter whose
        ' number is non-zero adds one zone. The zone's colour comes from that segment number,
        ' and the zone runs from 0 up to the running total of the values from A through that
        ' letter. For example, A=20, B=30 and C=15 give a: 0–20, b: 0–50 and c: 0–65. The
        ' zones are nested and all start at 0.
        If Me.GraphObject.Graph.Type = GraphEnum.Segmentaion Then
            ' With Option Strict Off, MultiSeriesMaster is converted at run time, so anything
            ' that is not a Segmentation throws InvalidCastException here. If it is Nothing,
            ' the failure comes later, at the first Select Case on a non-zero segment.
            Dim segmenationMaster As Segmentation = Me.GraphObject.Graph.MultiSeriesMaster
            Dim cnt As Integer = 0
            ' A segment number of 0 means the zone for that letter is skipped, but its
            ' SegmentValue still counts in the totals of later letters. For example, with B's
            ' number at 0, A=20, B=30 and C=15, zone c still spans 0–65.
            If simulaiton.SegmentNumber_A <> 0 Then
                Dim alarmzone As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmzone.Name = "a"
                alarmzone.Visible = True
                alarmzone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmzone.ForeColor = Color.White
                alarmzone.BackColor = PivotGraphColorGenerator.GetDefault(simulaiton.SegmentNumber_A)
                ' All four branches set the same extents, so MultiSeriesSegmentType, including
                ' Case Else, does not change the zone.
                Select Case segmenationMaster.MultiSeriesSegmentType
                    Case SegmentationTypeEnum.PreviousMember
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A
                    Case SegmentationTypeEnum.Average
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A
                    Case SegmentationTypeEnum.Cumulitive
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A
                    Case Else
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A
                End Select
                cnt = cnt + 1
            End If
            If simulaiton.SegmentNumber_B <> 0 Then
                Dim alarmzone As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmzone.Name = "b"
                alarmzone.Visible = True
                alarmzone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmzone.ForeColor = Color.White
                alarmzone.BackColor = PivotGraphColorGenerator.GetDefault(simulaiton.SegmentNumber_B)
                Select Case segmenationMaster.MultiSeriesSegmentType
                    Case SegmentationTypeEnum.PreviousMember
                        alarmzone.LowerExtent = 0
                        ' The upper bound is cumulative. Zone b includes A's value even when
                        ' zone a was not added.
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B
                    Case SegmentationTypeEnum.Average
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B
                    Case SegmentationTypeEnum.Cumulitive
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B
                    Case Else
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B
                End Select
                cnt = cnt + 1
            End If
            If simulaiton.SegmentNumber_C <> 0 Then
                Dim alarmzone As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmzone.Name = "c"
                alarmzone.Visible = True
                alarmzone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmzone.ForeColor = Color.White
                alarmzone.BackColor = PivotGraphColorGenerator.GetDefault(simulaiton.SegmentNumber_C)
                Select Case segmenationMaster.MultiSeriesSegmentType
                    Case SegmentationTypeEnum.PreviousMember
                        alarmzone.LowerExtent = 0
                        ' The C zone adds C's value to the A and B values. The same
                        ' running-total rule continues through letter I.
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C
                    Case SegmentationTypeEnum.Average
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C
                    Case SegmentationTypeEnum.Cumulitive
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C
                    Case Else
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C
                End Select
                cnt = cnt + 1
            End If
            If simulaiton.SegmentNumber_D <> 0 Then
                Dim alarmzone As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmzone.Name = "d"
                alarmzone.Visible = True
                alarmzone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmzone.ForeColor = Color.White
                alarmzone.BackColor = PivotGraphColorGenerator.GetDefault(simulaiton.SegmentNumber_D)
                Select Case segmenationMaster.MultiSeriesSegmentType
                    Case SegmentationTypeEnum.PreviousMember
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D
                    Case SegmentationTypeEnum.Average
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D
                    Case SegmentationTypeEnum.Cumulitive
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D
                    Case Else
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D
                End Select
                cnt = cnt + 1
            End If
            If simulaiton.SegmentNumber_E <> 0 Then
                Dim alarmzone As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmzone.Name = "e"
                alarmzone.Visible = True
                alarmzone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmzone.ForeColor = Color.White
                alarmzone.BackColor = PivotGraphColorGenerator.GetDefault(simulaiton.SegmentNumber_E)
                Select Case segmenationMaster.MultiSeriesSegmentType
                    Case SegmentationTypeEnum.PreviousMember
                        alarmzone.LowerExtent = 0
                        ' The total now covers A through E.
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E
                    Case SegmentationTypeEnum.Average
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E
                    Case SegmentationTypeEnum.Cumulitive
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E
                    Case Else
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E
                End Select
                cnt = cnt + 1
            End If
            If simulaiton.SegmentNumber_F <> 0 Then
                Dim alarmzone As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmzone.Name = "f"
                alarmzone.Visible = True
                alarmzone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmzone.ForeColor = Color.White
                alarmzone.BackColor = PivotGraphColorGenerator.GetDefault(simulaiton.SegmentNumber_F)
                Select Case segmenationMaster.MultiSeriesSegmentType
                    Case SegmentationTypeEnum.PreviousMember
                        alarmzone.LowerExtent = 0
                        ' The total now covers A through F.
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F
                    Case SegmentationTypeEnum.Average
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F
                    Case SegmentationTypeEnum.Cumulitive
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F
                    Case Else
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F
                End Select
                cnt = cnt + 1
            End If
            If simulaiton.SegmentNumber_G <> 0 Then
                Dim alarmzone As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmzone.Name = "g"
                alarmzone.Visible = True
                alarmzone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmzone.ForeColor = Color.White
                alarmzone.BackColor = PivotGraphColorGenerator.GetDefault(simulaiton.SegmentNumber_G)
                Select Case segmenationMaster.MultiSeriesSegmentType
                    Case SegmentationTypeEnum.PreviousMember
                        alarmzone.LowerExtent = 0
                        ' The total now covers A through G.
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G
                    Case SegmentationTypeEnum.Average
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G
                    Case SegmentationTypeEnum.Cumulitive
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G
                    Case Else
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G
                End Select
                cnt = cnt + 1
            End If
            If simulaiton.SegmentNumber_H <> 0 Then
                Dim alarmzone As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmzone.Name = "h"
                alarmzone.Visible = True
                alarmzone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmzone.ForeColor = Color.White
                alarmzone.BackColor = PivotGraphColorGenerator.GetDefault(simulaiton.SegmentNumber_H)
                Select Case segmenationMaster.MultiSeriesSegmentType
                    Case SegmentationTypeEnum.PreviousMember
                        alarmzone.LowerExtent = 0
                        ' The total now covers A through H.
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G + simulaiton.SegmentValue_H
                    Case SegmentationTypeEnum.Average
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G + simulaiton.SegmentValue_H
                    Case SegmentationTypeEnum.Cumulitive
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G + simulaiton.SegmentValue_H
                    Case Else
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G + simulaiton.SegmentValue_H
                End Select
                cnt = cnt + 1
            End If
            If simulaiton.SegmentNumber_I <> 0 Then
                Dim alarmzone As C1.Win.C1Chart.AlarmZone = Me.OlapGraph.ChartGroups(0).PlotArea.AlarmZones.AddNewZone
                alarmzone.Name = "i"
                alarmzone.Visible = True
                alarmzone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                alarmzone.ForeColor = Color.White
                alarmzone.BackColor = PivotGraphColorGenerator.GetDefault(simulaiton.SegmentNumber_I)
                Select Case segmenationMaster.MultiSeriesSegmentType
                    Case SegmentationTypeEnum.PreviousMember
                        alarmzone.LowerExtent = 0
                        ' The last zone spans the sum of all nine segment values. If those
                        ' values sum past 100, the zone goes beyond the fixed axis maximum.
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G + simulaiton.SegmentValue_H + simulaiton.SegmentValue_I
                    Case SegmentationTypeEnum.Average
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G + simulaiton.SegmentValue_H + simulaiton.SegmentValue_I
                    Case SegmentationTypeEnum.Cumulitive
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G + simulaiton.SegmentValue_H + simulaiton.SegmentValue_I
                    Case Else
                        alarmzone.LowerExtent = 0
                        alarmzone.UpperExtent = simulaiton.SegmentValue_A + simulaiton.SegmentValue_B + simulaiton.SegmentValue_C + simulaiton.SegmentValue_D + simulaiton.SegmentValue_E + simulaiton.SegmentValue_F + simulaiton.SegmentValue_G + simulaiton.SegmentValue_H + simulaiton.SegmentValue_I
                End Select
                cnt = cnt + 1
            End If
        End If
    End Sub

End Class
