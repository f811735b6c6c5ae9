' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.27.vb.

Imports C1.Win.C1Chart

Partial Public Class PowerWindow

    ''' <summary>
    ''' Ribbon handlers that change the legend of the PivotGraph held in the Tag of the ribbon's
    ''' active tab, then copy the new legend state onto the matching toggle buttons. Each handler
    ''' returns quietly when there is no active tab or when the tab's Tag holds no graph.
    ''' </summary>
    Private Sub OnLegendReversed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim G As Cydalio.Win.OLAP.PivotGraph
        If Me.Ribbon.ActiveTab Is Nothing Then Return
        G = CType(Me.Ribbon.ActiveTab.Tag, Cydalio.Win.OLAP.PivotGraph)
        If G Is Nothing Then Return
        ' The legend's reversed flag is flipped first, and the button is then read from the graph,
        ' so the button always shows the result.
        G.Legend.Reversed = Not G.Legend.Reversed
        Me.RTBLegendReversed.Checked = G.Legend.Reversed
    End Sub

    ''' <summary>
    ''' Toggles legend visibility. The button is first set to the opposite of the current state, and
    ''' the graph then takes its value from the button, so the two end up agreeing.
    ''' </summary>
    Private Sub OnLegendVisible(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim G As Cydalio.Win.OLAP.PivotGraph
        If Me.Ribbon.ActiveTab Is Nothing Then Return
        G = CType(Me.Ribbon.ActiveTab.Tag, Cydalio.Win.OLAP.PivotGraph)
        If G Is Nothing Then Return
        Me.RTBLegendVisible.Checked = Not G.Legend.Visible
        G.Legend.Visible = Me.RTBLegendVisible.Checked
    End Sub

    ''' <summary>
    ''' Treats the four compass buttons as one exclusive group: all four are cleared, the sender's
    ''' direction is applied, and the button for the legend's resulting Compass is checked again.
    ''' </summary>
    Private Sub OnLegendCompass(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim G As Cydalio.Win.OLAP.PivotGraph
        If MySender Is Nothing Then Return
        If Me.Ribbon.ActiveTab Is Nothing Then Return
        G = CType(Me.Ribbon.ActiveTab.Tag, Cydalio.Win.OLAP.PivotGraph)
        If G Is Nothing Then Return

        RTBLegendCompassNorth.Checked = False
        RTBLegendCompassSouth.Checked = False
        RTBLegendCompassEast.Checked = False
        RTBLegendCompassWest.Checked = False

        Select Case True
            Case MySender Is Me.RTBLegendCompassNorth
                G.Legend.Compass = C1.Win.C1Chart.CompassEnum.North
            Case MySender Is Me.RTBLegendCompassSouth
                G.Legend.Compass = C1.Win.C1Chart.CompassEnum.South
            Case MySender Is Me.RTBLegendCompassEast
                G.Legend.Compass = C1.Win.C1Chart.CompassEnum.East
            Case MySender Is Me.RTBLegendCompassWest
                G.Legend.Compass = C1.Win.C1Chart.CompassEnum.West
        End Select

        ' The buttons are checked from the graph, not from the sender. A sender other than the
        ' four buttons keeps the old compass and checks its button again. For example, clicking
        ' East clears all four, sets East and checks only East.
        Select Case G.Legend.Compass
            Case C1.Win.C1Chart.CompassEnum.North
                RTBLegendCompassNorth.Checked = True
            Case C1.Win.C1Chart.CompassEnum.South
                RTBLegendCompassSouth.Checked = True
            Case C1.Win.C1Chart.CompassEnum.East
                RTBLegendCompassEast.Checked = True
            Case C1.Win.C1Chart.CompassEnum.West
                RTBLegendCompassWest.Checked = True
        End Select

    End Sub

End Class
