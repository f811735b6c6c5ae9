' Left out (README): a member of another design that nothing reaches once the pie buttons go to OnGraphTypeOthers: OnGraphTypePie sets PivotGraph_Type on the active MDI child and calls RefreshSingleGraph; moved line for line from PowerPanels_Graph2DTypes.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels

    ''' <summary>
    ''' Maps the clicked button to a chart type by reference, then redraws. A sender that matches no
    ''' case still causes a refresh.
    ''' </summary>
    Private Sub OnGraphTypePie(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim activeGraph As Cydalio.Win.OLAP.PivotGraph

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' CType needs the active MDI child to be a PivotGraph or no child at all. With no active
        ' child, the check below exits.
        activeGraph = CType(Me.ActiveMdiChild, Cydalio.Win.OLAP.PivotGraph)

        If activeGraph Is Nothing Then
            Exit Sub
        End If

        ' Select Case True takes the first case whose reference comparison holds.
        Select Case True
            Case MySender Is Me.RBGraph2DPie
                activeGraph.PivotGraph_Type = Cydalio.Common.Graph.Graph2dType.Pie
            Case MySender Is Me.RBGraph2DPieExploded
                activeGraph.PivotGraph_Type = Cydalio.Common.Graph.Graph2dType.PieExploded
            Case MySender Is Me.RBGraph3DPie
                activeGraph.PivotGraph_Type = Cydalio.Common.Graph.Graph2dType.Pie3D
            Case MySender Is Me.RBGraph3DPieExploded
                activeGraph.PivotGraph_Type = Cydalio.Common.Graph.Graph2dType.PieExploded3D
        End Select

        ' Runs after the type is set, so the redraw uses the new type.
        Me.RefreshSingleGraph()

    End Sub


End Class
