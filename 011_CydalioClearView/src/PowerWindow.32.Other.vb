' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.32.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow

    ''' <summary>
    ''' Switches the current PivotGraph between column and line chart types from ribbon buttons, and
    ''' builds the line-type buttons when they are needed. The graph comes from GetCurrentObject.
    ''' Each handler compares the sender by reference to map the clicked button to one Graph2dType
    ''' value, then calls RefreshPivotGraphStyle to redraw in the new style. CreateLineGraphElements
    ''' has to run before the line handler can be reached, because it creates the line buttons and
    ''' attaches OnRBGraph2DLine to their Click events.
    ''' </summary>
    Private Sub OnGraphTypeColumn(
    ByVal MySender As Object,
    ByVal e As System.EventArgs)

        Dim PivotGraph As Cydalio.Win.OLAP.PivotGraph

        If (MySender Is Nothing) Then
            Exit Sub
        End If

        ' A null current object passes through CType as Nothing and is caught by the check below;
        ' an object of another type raises an InvalidCastException here.
        PivotGraph = CType(GetCurrentObject(), Cydalio.Win.OLAP.PivotGraph)

        If (PivotGraph Is Nothing) Then
            Exit Sub
        End If

        ' Select Case True takes the first case whose button is the sender. Nineteen buttons cover
        ' the 2D column, 3D column, cylinder, cone and pyramid variants. A sender that matches
        ' none leaves GraphType unchanged.
        Select Case True
            Case MySender Is RBGraph2dColumnClustered
                PivotGraph.GraphType = Graph2dType.Column2DClustered
            Case MySender Is RBGraph2dColumnStacked
                PivotGraph.GraphType = Graph2dType.Column2DStacked
            Case MySender Is RBGraph2dColumn100Percent
                PivotGraph.GraphType = Graph2dType.Column2D100Percent
            Case MySender Is RBGraph3dColumnClustered
                PivotGraph.GraphType = Graph2dType.Column3DClustered
            Case MySender Is RBGraph3dColumnStacked
                PivotGraph.GraphType = Graph2dType.Column3DStacked
            Case MySender Is RBGraph3dColumn100Percent
                PivotGraph.GraphType = Graph2dType.Column3D100Percent
            Case MySender Is RBGraph3dColumnMultiRow
                PivotGraph.GraphType = Graph2dType.Column3DMultiRow
            Case MySender Is RBGraph3dColumnCylinderClustered
                PivotGraph.GraphType = Graph2dType.Column3DCylinderClustered
            Case MySender Is RBGraph3dColumnCylinderStacked
                PivotGraph.GraphType = Graph2dType.Column3DCylinderStacked
            Case MySender Is RBGraph3dColumnCylinder100Percent
                PivotGraph.GraphType = Graph2dType.Column3DCylinder100Percent
            Case MySender Is RBGraph3dColumnCylinderMultiRow
                PivotGraph.GraphType = Graph2dType.Column3DCylinderMultiRow
            Case MySender Is RBGraph3dColumnConeClustered
                PivotGraph.GraphType = Graph2dType.Column3DConeClustered
            Case MySender Is RBGraph3dColumnConeStacked
                PivotGraph.GraphType = Graph2dType.Column3DConeStacked
            Case MySender Is RBGraph3dColumnCone100Percent
                PivotGraph.GraphType = Graph2dType.Column3DCone100Percent
            Case MySender Is RBGraph3dColumnConeMultiRow
                PivotGraph.GraphType = Graph2dType.Column3DConeMultiRow
            Case MySender Is RBGraph3dColumnPyramidClustered
                PivotGraph.GraphType = Graph2dType.Column3DPyramidClustered
            Case MySender Is RBGraph3dColumnPyramidStacked
                PivotGraph.GraphType = Graph2dType.Column3DPyramidStacked
            Case MySender Is RBGraph3dColumnPyramid100Percent
                PivotGraph.GraphType = Graph2dType.Column3DPyramid100Percent
            Case MySender Is RBGraph3dColumnPyramidMultiRow
                PivotGraph.GraphType = Graph2dType.Column3DPyramidMultiRow
        End Select

        ' Runs for any sender once a graph was found, including one that matched no case, so the
        ' style is refreshed even when GraphType did not change.
        RefreshPivotGraphStyle()

    End Sub

    ''' <summary>
    ''' Builds the line-chart section of RP_GraphOption: three group labels (2D line, 2D line with
    ''' markers, 3D line), each followed in the item order by its plain and stacked buttons.
    ''' </summary>
    Private Sub CreateLineGraphElements()
        Dim b As Boolean

        ' The panel is filled only while it is empty, so repeated calls neither duplicate the
        ' items nor attach the Click handler twice. Any item already present, even an unrelated
        ' one, also prevents the build.
        b = RP_GraphOption.Items.Count > 0
        If b Then
            Exit Sub
        End If

        RLGraph2DLine = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph2DLineNoStacked = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph2DLineStacked = New C1.Win.C1Ribbon.RibbonButton()
        RLGraph2DLineMarkers = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph2DLineNoStackedMarker = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph2DLineStackedMarker = New C1.Win.C1Ribbon.RibbonButton()
        RLGraph3DLine = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph3DLineNoStacked = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3DLineStacked = New C1.Win.C1Ribbon.RibbonButton()

        RLGraph2DLine.Name = "RLGraph2DLine"
        RBGraph2DLineNoStacked.Name = "RBGraph2dLineNoStacked"
        RBGraph2DLineStacked.Name = "RBGraph2dLineStacked"
        RLGraph2DLineMarkers.Name = "RLGraph2DLineMarkers"
        RBGraph2DLineNoStackedMarker.Name = "RBGraph2dLineNoStackedMarker"
        RBGraph2DLineStackedMarker.Name = "RBGraph2dLineStackedMarker"
        RLGraph3DLine.Name = "RLGraph3DLine"
        RBGraph3DLineNoStacked.Name = "RBGraph3dLineNoStacked"
        RBGraph3DLineStacked.Name = "RBGraph3dLineStacked"

        ' The marker and 3D buttons reuse the captions "Line" and "Stacked Line"; only the label
        ' placed before them in the item order tells the three groups apart.
        RLGraph2DLine.Text = "2D Line"
        RBGraph2DLineNoStacked.Text = "Line"
        RBGraph2DLineStacked.Text = "Stacked Line"
        RLGraph2DLineMarkers.Text = "2D Line with Markers"
        RBGraph2DLineNoStackedMarker.Text = "Line"
        RBGraph2DLineStackedMarker.Text = "Stacked Line"
        RLGraph3DLine.Text = "3D Line"
        RBGraph3DLineNoStacked.Text = "Line"
        RBGraph3DLineStacked.Text = "Stacked Line"

        RP_GraphOption.Items.Add(RLGraph2DLine)
        RP_GraphOption.Items.Add(RBGraph2DLineNoStacked)
        RP_GraphOption.Items.Add(RBGraph2DLineStacked)
        RP_GraphOption.Items.Add(RLGraph2DLineMarkers)
        RP_GraphOption.Items.Add(RBGraph2DLineNoStackedMarker)
        RP_GraphOption.Items.Add(RBGraph2DLineStackedMarker)
        RP_GraphOption.Items.Add(RLGraph3DLine)
        RP_GraphOption.Items.Add(RBGraph3DLineNoStacked)
        RP_GraphOption.Items.Add(RBGraph3DLineStacked)

        ' All six buttons share one handler, which tells them apart by reference, so the fields
        ' must keep pointing at the instances added to the panel here.
        AddHandler RBGraph2DLineNoStacked.Click, AddressOf OnRBGraph2DLine
        AddHandler RBGraph2DLineStacked.Click, AddressOf OnRBGraph2DLine
        AddHandler RBGraph2DLineNoStackedMarker.Click, AddressOf OnRBGraph2DLine
        AddHandler RBGraph2DLineStackedMarker.Click, AddressOf OnRBGraph2DLine
        AddHandler RBGraph3DLineNoStacked.Click, AddressOf OnRBGraph2DLine
        AddHandler RBGraph3DLineStacked.Click, AddressOf OnRBGraph2DLine

    End Sub

    ''' <summary>
    ''' Maps each of the six line buttons to its XY Graph2dType (for example, the stacked marker
    ''' button to XY2DLineMarkerStacked), with the same null checks and refresh as the column
    ''' handler.
    ''' </summary>
    Private Sub OnRBGraph2DLine(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim PivotGraph As Cydalio.Win.OLAP.PivotGraph

        If (MySender Is Nothing) Then
            Exit Sub
        End If

        PivotGraph = CType(GetCurrentObject(), Cydalio.Win.OLAP.PivotGraph)

        If (PivotGraph Is Nothing) Then
            Exit Sub
        End If

        Select Case True
            Case MySender Is RBGraph2DLineNoStacked
                PivotGraph.GraphType = Graph2dType.XY2DLineNoStacked
            Case MySender Is RBGraph2DLineStacked
                PivotGraph.GraphType = Graph2dType.XY2DLineStacked
            Case MySender Is RBGraph2DLineNoStackedMarker
                PivotGraph.GraphType = Graph2dType.XY2DLineMarkerNoStacked
            Case MySender Is RBGraph2DLineStackedMarker
                PivotGraph.GraphType = Graph2dType.XY2DLineMarkerStacked
            Case MySender Is RBGraph3DLineNoStacked
                PivotGraph.GraphType = Graph2dType.XY3DLineNoStacked
            Case MySender Is RBGraph3DLineStacked
                PivotGraph.GraphType = Graph2dType.XY3DLineStacked
        End Select

        RefreshPivotGraphStyle()

    End Sub

End Class
