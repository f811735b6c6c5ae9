' Builds, on first use, the ribbon menu entries for picking a pie, scatter or area chart style and
' connects their clicks to graph-type handlers. Each Create method fills one ribbon menu with a
' label per group and a button per chart variant, then hooks the buttons' Click events. A menu
' that already has items counts as built, so the methods can be called repeatedly. Pie buttons
' carry their Graph2dType in Tag for the shared OnGraphTypeOthers handler. Scatter clicks go to
' OnGraphTypeScatter, which sets the type on the form's PivotGraph, and area clicks go to
' OnGraphTypeArea.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

#Region "Ribbon Definition"

#End Region

#Region "Graph Designing Elements"

    ''' <summary>
    ''' Builds the pie menu only once. Any item already in GraphType2DPie makes this a no-op, so
    ''' repeated calls neither duplicate the buttons nor attach a second Click handler.
    ''' </summary>
    Private Sub CreatePieGraphElements()

        If GraphType2DPie.Items.Count > 0 Then
            Exit Sub
        End If

        Me.RLGraph2DPie = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBGraph2DPie = New C1.Win.C1Ribbon.RibbonButton
        Me.RBGraph2DPieExploded = New C1.Win.C1Ribbon.RibbonButton
        Me.RBGraph2DPieStacked = New C1.Win.C1Ribbon.RibbonButton
        Me.RLGraph3DPie = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBGraph3DPie = New C1.Win.C1Ribbon.RibbonButton
        Me.RBGraph3DPieExploded = New C1.Win.C1Ribbon.RibbonButton
        Me.RBGraph3DPieStacked = New C1.Win.C1Ribbon.RibbonButton

        Me.RLGraph2DPie.Name = "RLGraph2DPie"
        Me.RBGraph2DPie.Name = "RBGraph2DPie"
        Me.RBGraph2DPieExploded.Name = "RBGraph2DPieExploded"
        Me.RBGraph2DPieStacked.Name = "RBGraph2DPieStacked"
        Me.RLGraph3DPie.Name = "RLGraph3DPie"
        Me.RBGraph3DPie.Name = "RBGraph3DPie"
        Me.RBGraph3DPieExploded.Name = "RBGraph3DPieExploded"

        Me.RLGraph2DPie.Text = "2D Pie"
        Me.RBGraph2DPie.ToolTip = "Pie in 2D"
        Me.RBGraph2DPieExploded.ToolTip = "Exploded Pie in 2D"
        Me.RBGraph2DPieStacked.ToolTip = "Stacked Pie in 2D"
        Me.RLGraph3DPie.Text = "3D Pie"
        Me.RBGraph3DPie.ToolTip = "Pie in 3D"
        Me.RBGraph3DPieExploded.ToolTip = "Exploded Pie in 3D"
        Me.RBGraph3DPieStacked.ToolTip = "Stacked Pie in 3D"

        ' The menu shows items in the order they are added: label, plain, stacked, then exploded
        ' for each dimension. This differs from the creation order above, so reorder these calls
        ' to change what the user sees.
        GraphType2DPie.Items.Add(Me.RLGraph2DPie)
        GraphType2DPie.Items.Add(Me.RBGraph2DPie)
        GraphType2DPie.Items.Add(Me.RBGraph2DPieStacked)
        GraphType2DPie.Items.Add(Me.RBGraph2DPieExploded)
        GraphType2DPie.Items.Add(Me.RLGraph3DPie)
        GraphType2DPie.Items.Add(Me.RBGraph3DPie)
        GraphType2DPie.Items.Add(Me.RBGraph3DPieStacked)
        GraphType2DPie.Items.Add(Me.RBGraph3DPieExploded)

        ' Only the buttons get a Tag; these are the chart types the pie buttons carry to their
        ' shared click handler, while the two labels carry none.
        Me.RBGraph2DPie.Tag = Cydalio.Common.Graph.Graph2dType.Pie
        Me.RBGraph2DPieStacked.Tag = Cydalio.Common.Graph.Graph2dType.PieStacked
        Me.RBGraph2DPieExploded.Tag = Cydalio.Common.Graph.Graph2dType.PieExploded
        Me.RBGraph3DPie.Tag = Cydalio.Common.Graph.Graph2dType.Pie3D
        Me.RBGraph3DPieStacked.Tag = Cydalio.Common.Graph.Graph2dType.Pie3DStacked
        Me.RBGraph3DPieExploded.Tag = Cydalio.Common.Graph.Graph2dType.Pie3DExploded

        ' The exact-type test (GetType Is, not TypeOf) keeps the two RibbonLabel headers out, so
        ' exactly the six buttons get a Click handler; a subclass of RibbonButton would also be
        ' skipped.
        For Each ctrl As Object In GraphType2DPie.Items
            If ctrl.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
                AddHandler DirectCast(ctrl, C1.Win.C1Ribbon.RibbonButton).Click, AddressOf OnGraphTypeOthers
            End If
        Next

    End Sub
    ''' <summary>
    ''' Builds the scatter menu once, with one label and a single markers-only button; a non-empty
    ''' GraphType2DScatter makes it return at once, so the handler is never attached twice.
    ''' </summary>
    Private Sub CreateScatterGraphElements()

        If GraphType2DScatter.Items.Count > 0 Then
            Exit Sub
        End If

        Me.RLGraph2dScatter = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBGraph2dScatteredOnlyMarkers = New C1.Win.C1Ribbon.RibbonButton

        GraphType2DScatter.Items.Add(Me.RLGraph2dScatter)
        GraphType2DScatter.Items.Add(Me.RBGraph2dScatteredOnlyMarkers)

        Me.RLGraph2dScatter.Name = "RLGraph2dScatter"
        Me.RLGraph2dScatter.Text = "Scatter"
        Me.RBGraph2dScatteredOnlyMarkers.Name = "RBGraph2dScatteredOnlyMarkers"
        Me.RBGraph2dScatteredOnlyMarkers.ToolTip = "Scatter with only markers"

        ' Scatter clicks go to their own handler rather than the shared one used by the pie
        ' buttons, and no Tag is set here.
        AddHandler Me.RBGraph2dScatteredOnlyMarkers.Click, AddressOf OnGraphTypeScatter

    End Sub
    ''' <summary>
    ''' Sets the form's PivotGraph to the scatter type when the markers-only button raised the
    ''' click. A Nothing sender, a missing graph or any other sender leaves the graph unchanged.
    ''' </summary>
    Private Sub OnGraphTypeScatter(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim activeGraph As Cydalio.Win.OLAP.PivotGraph

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' The current sheet's graph; with none the click does nothing.
        activeGraph = Me.PivotGraph

        If activeGraph Is Nothing Then
            Exit Sub
        End If

        ' Select Case True matches the sender by reference against each known button; an unmatched
        ' sender falls through because there is no Case Else, so any new scatter button needs its
        ' own Case here.
        Select Case True
            Case MySender Is Me.RBGraph2dScatteredOnlyMarkers
                activeGraph.Graph2dType = Cydalio.Common.Graph.Graph2dType.Scatter
        End Select

    End Sub
    ''' <summary>
    ''' Builds the area menu once in RMGraphTypeArea: a 2D label with clustered, stacked and 100%
    ''' buttons, then the same group for 3D.
    ''' </summary>
    Private Sub CreateAreaGraphElements()

        If RMGraphTypeArea.Items.Count > 0 Then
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

        ' Items are added before their names and texts are set; the later assignments change the
        ' same objects already in the menu, so this order does not affect the result.
        RMGraphTypeArea.Items.Add(Me.RLGraph2dArea)
        RMGraphTypeArea.Items.Add(Me.RBGraph2dAreaClustered)
        RMGraphTypeArea.Items.Add(Me.RBGraph2dAreaStacked)
        RMGraphTypeArea.Items.Add(Me.RBGraph2dArea100Percent)
        RMGraphTypeArea.Items.Add(Me.RLGraph3dArea)
        RMGraphTypeArea.Items.Add(Me.RBGraph3dAreaClustered)
        RMGraphTypeArea.Items.Add(Me.RBGraph3dAreaStacked)
        RMGraphTypeArea.Items.Add(Me.RBGraph3dArea100Percent)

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

        ' Unlike the pie buttons, the area buttons get no Tag, so the only per-button information
        ' reaching OnGraphTypeArea is the sender object; the labels get no handler.
        AddHandler Me.RBGraph2dAreaClustered.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph2dAreaStacked.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph2dArea100Percent.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph3dAreaClustered.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph3dAreaStacked.Click, AddressOf OnGraphTypeArea
        AddHandler Me.RBGraph3dArea100Percent.Click, AddressOf OnGraphTypeArea

    End Sub
#End Region

End Class
