' Customizes a pivot chart for the RankStability, Segmentaion and Simulation graph types by
' turning every chart group into an XY plot and pinning both Y axes to a fixed scale with a
' maximum of 100. Each override calls its base method first and then changes its result, so these
' settings replace what the base class computed. The tooltip constructor wires the chart's mouse
' events: entering the chart hides the shared tooltip, and double-clicking inside the plot area
' calls DoMdx.
Option Strict Off
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Analysis
Imports System.Windows.Forms

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph
    Protected Overrides Sub SetGraphProperties()
        ' Applies to every graph type, before the type-specific adjustments below.
        For Each chartGroup1 As C1.Win.C1Chart.ChartGroup In OlapGraph.ChartGroups
            chartGroup1.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
        Next

        ' Hides all groups, then re-shows the first two; this needs at least two chart groups,
        ' because indexing 0 and 1 fails otherwise.
        If GraphObject.Graph.Type = GraphEnum.RankStability Or GraphObject.Graph.Type = GraphEnum.Segmentaion Or GraphObject.Graph.Type = GraphEnum.Simulation Then
            For Each cg1 As C1.Win.C1Chart.ChartGroup In Me.OlapGraph.ChartGroups
                cg1.Visible = False
            Next
            Me.OlapGraph.ChartGroups(0).Visible = True
            Me.OlapGraph.ChartGroups(0).Stacked = False
            Me.OlapGraph.ChartGroups(1).Visible = True
            Me.OlapGraph.ChartGroups(1).Stacked = True
        End If
        MyBase.SetGraphProperties()
        Me.OlapGraph.ChartGroups(0).Stacked = True
    End Sub
    Public Overrides Sub SetStylesForGraph()
        MyBase.SetStylesForGraph()
        ' Copies colours from cell (0,0) only when a legend is shown; otherwise the base styles
        ' stay.
        If Me.GraphObject.Graph.ShowLegend Then
            MyBase.LegendStyle.BackColor = Me.GraphObject.Cell(0, 0).Legend.BackColor
            MyBase.FooterStyle.BackColor = Me.GraphObject.Cell(0, 0).Footer.BackColor
        End If
    End Sub
    Protected Overrides Sub FindAxisYMaxValue()
        MyBase.FindAxisYMaxValue()
        If Me.GraphObject.Graph.Type = GraphEnum.RankStability Or Me.GraphObject.Graph.Type = GraphEnum.Segmentaion Or Me.GraphObject.Graph.Type = GraphEnum.Simulation Then
            ' Replaces the base-computed maximum, so for these types the scale stops at 100
            ' whatever the data holds.
            Me.AxisYMaxValue = 100
        End If
    End Sub
    Protected Overrides Sub FindAxisY2MaxValue()
        MyBase.FindAxisY2MaxValue()
        If Me.GraphObject.Graph.Type = GraphEnum.RankStability Or Me.GraphObject.Graph.Type = GraphEnum.Segmentaion Or Me.GraphObject.Graph.Type = GraphEnum.Simulation Then
            Me.AxisY2MaxValue = 100
        End If
    End Sub
    Protected Overrides Sub SetAxisXForGraph()
        MyBase.SetAxisXForGraph()
        ' RankStability also shows only the first chart group; the other two types keep the
        ' visibility set in SetGraphProperties.
        If GraphObject.Graph.Type = GraphEnum.RankStability Then
            Me.OlapGraph.ChartGroups(0).Visible = True
            Me.OlapGraph.ChartGroups(1).Visible = False
            Me.AxisX.Visible = False
        ElseIf GraphObject.Graph.Type = GraphEnum.Segmentaion Or GraphObject.Graph.Type = GraphEnum.Simulation Then
            Me.AxisX.Visible = False
        End If
    End Sub
    Public Overrides Sub SetAxisYForGraph()
        MyBase.SetAxisYForGraph()
        If GraphObject.Graph.Type = GraphEnum.Segmentaion Or GraphObject.Graph.Type = GraphEnum.RankStability Or GraphObject.Graph.Type = GraphEnum.Simulation Then
            ' Automatic scaling is switched off so that the fixed minimum of 0 is kept rather than
            ' recalculated from the data.
            Me.AxisY.AutoOrigin = True
            AxisY.Min = 0
            Me.AxisY.AutoMajor = False
            Me.AxisY.AutoMinor = False
            Me.AxisY.AutoMin = False
            Me.AxisY.AutoMax = False
            AxisY.Thickness = 1
            AxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.Inside
            AxisY.TickMinor = C1.Win.C1Chart.TickMarksEnum.Inside
            AxisY.OnTop = True

            ' Adds a labelled mark at 60 on each call, alongside the axis's other value labels.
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
    ''' <summary>
    ''' Leaves dp_t as Nothing and attaches no mouse handlers.
    ''' </summary>
    Public Sub New()

    End Sub
    Private dp_t As C1.Win.C1SuperTooltip.C1SuperTooltip
    Public Sub New(ByVal dp As C1.Win.C1SuperTooltip.C1SuperTooltip)
        Me.dp_t = dp
        ' Gives the inner chart the control's own context menu so right-clicking the chart opens
        ' it.
        Me.OlapGraph.ContextMenuStrip = ContextMenuStrip
        AddHandler Me.OlapGraph.MouseEnter, AddressOf OlapGraph_MouseEnter
        AddHandler Me.OlapGraph.MouseDoubleClick, AddressOf OlapGraph_MouseDoubleClick
    End Sub

    Private Sub OlapGraph_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Double-clicks on the legend, axes or header are ignored; only the plot area triggers
        ' DoMdx.
        If OlapGraph.ChartRegionFromCoord(e.X, e.Y) = C1.Win.C1Chart.ChartRegionEnum.PlotArea Then
            DoMdx("")
        End If

    End Sub


    Private Sub OlapGraph_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Hides the tooltip for the chart control when the pointer enters it.
        dp_t.Hide(Me.OlapGraph)
    End Sub


End Class
