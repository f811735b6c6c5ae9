' Handles clicks on the four Y-axis gridline toggle buttons of a ribbon form. Each click sets
' major and minor gridline visibility on the pivot graph's chart area, then re-derives every
' button's pressed state from that chart. The region above declares ribbon buttons and a menu for
' axis titles and the X axis.
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Axis X And Axis Y Panel"

    Private WithEvents RTBAxisTitleXNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleXBelowAxis As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleXMore As C1.Win.C1Ribbon.RibbonButton

    Private WithEvents RTBAxisTitleYNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYRotated As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYVertical As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYHorizontal As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYMore As C1.Win.C1Ribbon.RibbonButton

    Private WithEvents RMAxisX As C1.Win.C1Ribbon.RibbonMenu
    Private WithEvents RTGAxisX As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAxisXNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisXLeftRight As C1.Win.C1Ribbon.RibbonToggleButton
#End Region

    Private Sub OnRTBGridLinesAxisY(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RTBGridLinesAxisYNone.Click, RTBGridLinesAxisYMajor.Click, RTBGridLinesAxisYMinor.Click, RTBGridLinesAxisYBoth.Click
        ' Nothing changes when there is no sender, no graph, or the graph is hidden; buttons keep
        ' their prior pressed states.
        If MySender Is Nothing Then Return
        Dim GraphPivotPanel As PivotGraph = Me.PivotGraph
        If GraphPivotPanel Is Nothing Then Return
        If Not GraphPivotPanel.Visible Then Return
        If MySender Is RMGrildLinesY Then Return

        ' All four are cleared so that only the states recomputed from the chart below remain
        ' pressed.
        RTBGridLinesAxisYNone.Pressed = False
        RTBGridLinesAxisYMajor.Pressed = False
        RTBGridLinesAxisYMinor.Pressed = False
        RTBGridLinesAxisYBoth.Pressed = False

        ' Each case tests the sender by reference; a sender matching none leaves the gridlines
        ' unchanged, though the buttons are still re-synced.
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
            Case MySender Is RTBGridLinesAxisYBoth
                GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible = True
                GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible = True
        End Select

        ' Pressed states follow the chart, not the click, so several can be on at once: after
        ' Both, major and minor are visible, so Major, Minor and Both are pressed and None is not.
        RTBGridLinesAxisYNone.Pressed = Not (GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible OrElse GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible)
        RTBGridLinesAxisYMajor.Pressed = GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible
        RTBGridLinesAxisYMinor.Pressed = GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible
        RTBGridLinesAxisYBoth.Pressed = GraphPivotPanel.ChartArea.AxisY.GridMajor.Visible AndAlso GraphPivotPanel.ChartArea.AxisY.GridMinor.Visible
    End Sub
End Class
