' Ribbon handlers for the pivot graph's legend: one applies the orientation chosen among five
' toggle buttons and re-syncs their checked states from the graph, the other opens the graph
' styles explorer on the legend style. Both return early when Me.PivotGraph is Nothing.
Imports C1.Win.C1Chart
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL
Imports Cydalio.DBServer
Imports Cydalio.ReportingServices

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' All five orientation buttons share this handler, and the sender alone decides which
    ''' orientation is applied.
    ''' </summary>
    Private Sub OnLegendOrientationAuto(ByVal MySender As Object, ByVal e As EventArgs)
        Dim PivotGraph As Win.OLAP.PivotGraph

        If MySender Is Nothing Then Exit Sub

        PivotGraph = CType(Me.PivotGraph, Win.OLAP.PivotGraph)
        If PivotGraph Is Nothing Then Exit Sub

        ' Every button is cleared first so only the one matching the resulting orientation ends up
        ' checked; if the graph holds a value outside these five, all stay unchecked.
        rbLegendOrientationAuto.Checked = False
        rbLegendOrientationVertical.Checked = False
        rbLegendOrientation3.Checked = False
        rbLegendOrientationHorizontal.Checked = False
        rbLegendOrientation4.Checked = False

        ' A sender that is none of the five buttons leaves the orientation unchanged, and the
        ' block below just re-syncs the buttons to it.
        Select Case True
            Case MySender Is rbLegendOrientationAuto
                PivotGraph.Legend.Orientation = LegendOrientationEnum.Auto

            Case MySender Is rbLegendOrientationVertical
                PivotGraph.Legend.Orientation = LegendOrientationEnum.Vertical

            Case MySender Is rbLegendOrientation3
                PivotGraph.Legend.Orientation = CType(3, LegendOrientationEnum)

            Case MySender Is rbLegendOrientationHorizontal
                PivotGraph.Legend.Orientation = LegendOrientationEnum.Horizontal

            Case MySender Is rbLegendOrientation4
                PivotGraph.Legend.Orientation = CType(4, LegendOrientationEnum)
        End Select

        ' The checked button comes from the graph's stored value, not the sender, so the ribbon
        ' shows what the legend actually holds.
        Select Case PivotGraph.Legend.Orientation
            Case LegendOrientationEnum.Auto
                rbLegendOrientationAuto.Checked = True

            Case LegendOrientationEnum.Horizontal
                rbLegendOrientationHorizontal.Checked = True

            Case LegendOrientationEnum.Vertical
                rbLegendOrientationVertical.Checked = True

            Case CType(3, LegendOrientationEnum)
                rbLegendOrientation3.Checked = True

            Case CType(4, LegendOrientationEnum)
                rbLegendOrientation4.Checked = True
        End Select

    End Sub

    Private Sub OnRBLegendStyle(ByVal sender As Object, ByVal e As EventArgs)
        Dim PivotGraph As Win.OLAP.PivotGraph

        PivotGraph = CType(Me.PivotGraph, Win.OLAP.PivotGraph)
        If (PivotGraph Is Nothing) Then Exit Sub

        ' The explorer is shown and docked, then initialised with this graph and the legend as the
        ' selected element.
        If Not GraphStylesExplorer1.Visible Then GraphStylesExplorer1.Visible = True
        ExplorersDock.ShowExplorer(GraphStylesExplorer1)
        GraphStylesExplorer1.InitialiseStyles(PivotGraph, PivotGraphSelectedStyleEnum.Legend)

    End Sub
End Class
