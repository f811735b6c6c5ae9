' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.24.vb.

Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    ''' <summary>
    ''' Shared handler for the Y-axis gridline buttons. Which gridlines are shown depends on which
    ''' button sent the event.
    ''' </summary>
    Private Sub OnRTBGridLinesAxisY(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Return
        Dim GraphPivotPanel As PivotGraph = CType(ActiveDockControlEvents, PivotGraph)
        If GraphPivotPanel Is Nothing Then Return
        If Not GraphPivotPanel.Visible Then Return
        ' A click on the RMGridLinesAxisY menu itself changes neither the chart nor the button
        ' states.
        If MySender Is RMGridLinesAxisY Then Return

        ' Clear every state first, so that a sender matching no Case still ends with states
        ' rebuilt from the chart.
        RTBGridLinesAxisYNone.Pressed = False
        RTBGridLinesAxisYMajor.Pressed = False
        RTBGridLinesAxisYMinor.Pressed = False
        RTBGridLinesAxisYMajorMinor.Pressed = False

        ' Select Case True runs the first Case whose condition is True.
        Select Case True
            Case MySender Is RTBGridLinesAxisYNone
                GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible = False
                GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible = False
            Case MySender Is RTBGridLinesAxisYMajor
                GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible = True
                GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible = False
            Case MySender Is RTBGridLinesAxisYMinor
                GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible = False
                GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible = True
            Case MySender Is RTBGridLinesAxisYMajorMinor
                GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible = True
                GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible = True
        End Select

        ' States are read back from the chart rather than taken from the sender.
        RTBGridLinesAxisYNone.Pressed = Not (GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible AndAlso GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible)
        RTBGridLinesAxisYMajor.Pressed = GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible
        RTBGridLinesAxisYMinor.Pressed = GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible
        RTBGridLinesAxisYMajorMinor.Pressed = GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible AndAlso GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible
    End Sub

End Class
