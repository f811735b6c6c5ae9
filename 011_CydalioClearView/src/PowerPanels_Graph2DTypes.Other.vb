' Left out (README): members of another design that nothing reaches once the pie buttons go to OnGraphTypeOthers: OnGraphTypePie sets PivotGraph_Type on the active MDI child and calls RefreshSingleGraph, and CreateAreaGraphElements wires its buttons to OnGraphTypeArea (PowerPanels.35, on CurrentGraph, SetGraph2dType and HideGraphMenus, which no file holds); moved line for line from PowerPanels_Graph2DTypes.vb.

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

    Private Sub CreateAreaGraphElements()

        ' Same create-once guard. Because handlers are attached only inside it, each button keeps
        ' a single Click handler.
        If RMGraphArea.Items.Count > 0 Then
            Exit Sub
        End If

        Me.RLGraph2dArea = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBGraph2dAreaClustered = New C1.Win.C1Ribbon.RibbonButton
        Me.RBGraph2dAreaStacked = New C1.Win.C1Ribbon.RibbonButton
        Me.RBGraph2dArea100Percent = New C1.Win.C1Ribbon.RibbonButton
        Me.RLGraph3dArea = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBGraph3dAreaClustered = New C1.Win.C1Ribbon.RibbonButton
        Me.RBGraph3dAreaStacked = New C1.Win.C1Ribbon.RibbonButton
        Me.RBGraph3dArea100Percent = New C1.Win.C1Ribbon.RibbonButton

        ' Items are added before Name, Text and ToolTip are set. The menu holds these same
        ' objects, so the later settings still show.
        RMGraphArea.Items.Add(Me.RLGraph2dArea)
        RMGraphArea.Items.Add(Me.RBGraph2dAreaClustered)
        RMGraphArea.Items.Add(Me.RBGraph2dAreaStacked)
        RMGraphArea.Items.Add(Me.RBGraph2dArea100Percent)
        RMGraphArea.Items.Add(Me.RLGraph3dArea)
        RMGraphArea.Items.Add(Me.RBGraph3dAreaClustered)
        RMGraphArea.Items.Add(Me.RBGraph3dAreaStacked)
        RMGraphArea.Items.Add(Me.RBGraph3dArea100Percent)

        Me.RLGraph2dArea.Name = "RLGraph2dArea"
        Me.RLGraph2dArea.Text = "2D Area"
        Me.RBGraph2dAreaClustered.Name = "RBGraph2dAreaClustered"
        Me.RBGraph2dAreaClustered.ToolTip = "Clustered Area"
        Me.RBGraph2dAreaStacked.Name = "RBGraph2dArearStacked"
        Me.RBGraph2dAreaStacked.ToolTip = "Stacked Area"
        Me.RBGraph2dArea100Percent.Name = "RBGraph2dArea100Percent"
        Me.RBGraph2dArea100Percent.ToolTip = "100% Area"
        Me.RLGraph3dArea.Name = "RLGraph3dArea"
        Me.RLGraph3dArea.Text = "3D Area"
        Me.RBGraph3dAreaClustered.Name = "RBGraph3dAreaClustered"
        Me.RBGraph3dAreaClustered.ToolTip = "3-D Clustered Area"
        Me.RBGraph3dAreaStacked.Name = "RBGraph3dArearStacked"
        Me.RBGraph3dAreaStacked.ToolTip = "Stacked Area in 3-D"
        Me.RBGraph3dArea100Percent.Name = "RBGraph3dArea100Percent"
        Me.RBGraph3dArea100Percent.ToolTip = "100% Area in 3-D"

        ' All six area buttons share one handler. The two labels are left without one.
        AddHandler Me.RBGraph2dAreaClustered.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph2dAreaStacked.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph2dArea100Percent.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph3dAreaClustered.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph3dAreaStacked.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph3dArea100Percent.Click, AddressOf OnGraphTypeArea

    End Sub

End Class
