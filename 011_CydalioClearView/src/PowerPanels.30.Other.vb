' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.30.vb.

Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions

Partial Public Class PowerPanels

    ''' <summary>
    ''' Flips the active chart's legend order. With no active chart it returns and the button keeps
    ''' its state.
    ''' </summary>
    Private Sub OnLegendReversed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyGraph As PivotGraph

        MyGraph = ActivePivotGraph
        If IsNothing(MyGraph) Then
            Exit Sub
        End If

        ' The flip reads the chart's value, not the button's, and the button is then set from the
        ' chart so the two cannot drift apart.
        MyGraph.Legend.Reversed = Not MyGraph.Legend.Reversed
        Me.RTBLegendReversed.Pressed = MyGraph.Legend.Reversed
    End Sub

    ''' <summary>
    ''' Shows or hides the active chart's legend in the same way: the chart's flag is flipped and
    ''' the button follows it.
    ''' </summary>
    Private Sub OnLegendVisible(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyGraph As PivotGraph

        MyGraph = ActivePivotGraph
        If IsNothing(MyGraph) Then
            Exit Sub
        End If

        MyGraph.Legend.Visible = Not MyGraph.Legend.Visible
        Me.RTBLegendVisible.Pressed = MyGraph.Legend.Visible
    End Sub

    ''' <summary>
    ''' Makes the four compass buttons act as one choice, with the sender naming the chosen side.
    ''' </summary>
    Private Sub OnLegendCompass(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyGraph As PivotGraph

        ' A Nothing sender returns before any button is touched.
        If IsNothing(MySender) Then
            Exit Sub
        End If

        MyGraph = ActivePivotGraph
        If IsNothing(MyGraph) Then
            Exit Sub
        End If

        ' All four are cleared first so that at most one stays pressed after the update below.
        Me.RTBLegendCompassNorth.Pressed = False
        Me.RTBLegendCompassSouth.Pressed = False
        Me.RTBLegendCompassEast.Pressed = False
        Me.RTBLegendCompassWest.Pressed = False

        ' A sender that is none of the four buttons leaves the compass unchanged.
        Select Case True
            Case MySender Is Me.RTBLegendCompassNorth
                MyGraph.Legend.Compass = C1.Win.C1Chart.CompassEnum.North
            Case MySender Is Me.RTBLegendCompassSouth
                MyGraph.Legend.Compass = C1.Win.C1Chart.CompassEnum.South
            Case MySender Is Me.RTBLegendCompassEast
                MyGraph.Legend.Compass = C1.Win.C1Chart.CompassEnum.East
            Case MySender Is Me.RTBLegendCompassWest
                MyGraph.Legend.Compass = C1.Win.C1Chart.CompassEnum.West
        End Select

        ' The pressed button is taken from the chart's compass, not from the sender, so the
        ' buttons always show the side actually in use. A compass value outside these four leaves
        ' every button unpressed.
        Select Case MyGraph.Legend.Compass
            Case C1.Win.C1Chart.CompassEnum.North
                Me.RTBLegendCompassNorth.Pressed = True
            Case C1.Win.C1Chart.CompassEnum.South
                Me.RTBLegendCompassSouth.Pressed = True
            Case C1.Win.C1Chart.CompassEnum.East
                Me.RTBLegendCompassEast.Pressed = True
            Case C1.Win.C1Chart.CompassEnum.West
                Me.RTBLegendCompassWest.Pressed = True
        End Select

    End Sub

End Class
