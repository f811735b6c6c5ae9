' Ribbon event handlers on the PowerPanels form act on its current pivot graph, reached through
' Me.PivotGraph, and exit quietly when there is no graph. One handler treats six ribbon toggle
' buttons as two groups of three. It writes the light gradient or light shape of the graph's first
' chart group from the clicked button, then presses buttons again to match the chart's actual
' values. Another handler opens the 2D styles explorer, picks its tab from the clicked ribbon
' group and loads the graph's styles.
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents
#Region "PivotGraph"
#Region "PivotGraph Events"
    Private Sub OnRTBVisualEffectsGradientShape(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarPivotGraph As PivotGraph

        ' mvarFirstPass is form state shared with other code; while it is set, clicks change
        ' neither the chart nor the buttons.
        If mvarFirstPass Then Exit Sub

        If MySender Is Nothing Then Exit Sub

        mvarPivotGraph = Me.PivotGraph
        If mvarPivotGraph Is Nothing Then Exit Sub

        ' Only the first chart group is edited; when it is hidden, the buttons keep their current
        ' pressed states.
        If Not mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).Visible Then Exit Sub

        ' All six toggles are cleared first. The two Select Case blocks further down then press
        ' one gradient button and one shape button from the chart's stored values, so both groups
        ' match the chart even when the click changed nothing.
        RTBVisualEffectsGradientSimple.Pressed = False
        RTBVisualEffectsGradientTriangle.Pressed = False
        RTBVisualEffectsGradientSigmeBell.Pressed = False
        RTBVisualEffectsShapeRectangle.Pressed = False
        RTBVisualEffectsShapeEllipse.Pressed = False
        RTBVisualEffectsShapeEdge.Pressed = False

        ' Select Case True runs the first branch whose condition holds, here the one whose button
        ' is the sender by reference. Each write is guarded by a comparison, so an unchanged value
        ' is not reassigned. For example, clicking the ellipse button sets LightShape to enum
        ' value 1 and leaves LightGradient untouched.
        Select Case True
            Case MySender Is RTBVisualEffectsGradientSimple
                If mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightGradient <> CType(0, LightGradientEnum) Then
                    mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightGradient = CType(0, LightGradientEnum)
                End If
            Case MySender Is RTBVisualEffectsGradientTriangle
                If mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightGradient <> CType(1, LightGradientEnum) Then
                    mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightGradient = CType(1, LightGradientEnum)
                End If
            Case MySender Is RTBVisualEffectsGradientSigmeBell
                If mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightGradient <> CType(2, LightGradientEnum) Then
                    mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightGradient = CType(2, LightGradientEnum)
                End If
            Case MySender Is RTBVisualEffectsShapeRectangle
                If mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightShape <> CType(0, LightShapeEnum) Then
                    mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightShape = CType(0, LightShapeEnum)
                End If
            Case MySender Is RTBVisualEffectsShapeEllipse
                If mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightShape <> CType(1, LightShapeEnum) Then
                    mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightShape = CType(1, LightShapeEnum)
                End If
            Case MySender Is RTBVisualEffectsShapeEdge
                If mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightShape <> CType(2, LightShapeEnum) Then
                    mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightShape = CType(2, LightShapeEnum)
                End If
        End Select

        ' A gradient value outside 0 to 2 matches no case and leaves every gradient button
        ' unpressed.
        Select Case CInt(mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightGradient)
            Case 0
                RTBVisualEffectsGradientSimple.Pressed = True
            Case 1
                RTBVisualEffectsGradientTriangle.Pressed = True
            Case 2
                RTBVisualEffectsGradientSigmeBell.Pressed = True
        End Select

        ' A shape value outside 0 to 2 likewise leaves every shape button unpressed.
        Select Case CInt(mvarPivotGraph.ChartGroups.ChartGroupsCollection(0).VisualEffectsData.LightShape)
            Case 0
                RTBVisualEffectsShapeRectangle.Pressed = True
            Case 1
                RTBVisualEffectsShapeEllipse.Pressed = True
            Case 2
                RTBVisualEffectsShapeEdge.Pressed = True
        End Select

    End Sub
#End Region
#End Region
#Region "Pivot Chart Designer"
#Region "Pivot Chart Designer Events"
    ''' <summary>
    ''' This handler is shared by the chart area, plot area and legend groups; any other sender
    ''' still opens the explorer but keeps its current tab.
    ''' </summary>
    Private Sub RGGraphChartArea_DialogLauncherClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarPivotGraph As PivotGraph

        If MySender Is Nothing Then Exit Sub

        mvarPivotGraph = Me.PivotGraph
        If mvarPivotGraph Is Nothing Then Exit Sub

        ' Both branches call ShowExplorer; only the hidden case sets Visible first.
        If Not Graph2DStylesExplorer.Visible Then
            Graph2DStylesExplorer.Visible = True
            Me.ShowExplorer(Graph2DStylesExplorer)
        Else
            Me.ShowExplorer(Graph2DStylesExplorer)
        End If

        Select Case True
            Case MySender Is RGGraphChartArea
                Graph2DStylesExplorer.TabMain.SelectedPageIndex = 0
            Case MySender Is RGGraphPlotArea
                Graph2DStylesExplorer.TabMain.SelectedPageIndex = 1
            Case MySender Is RGGraphLegend
                Graph2DStylesExplorer.TabMain.SelectedPageIndex = 2
        End Select

        ' Styles are loaded after the tab is chosen, always with the Chart selection, whichever
        ' group was clicked.
        Graph2DStylesExplorer.InitialiseStyles(mvarPivotGraph, PivotGraphSelectedStyleEnum.Chart)
    End Sub
#End Region
#End Region

#Region "PivotGraph 3D Events"
    ''' <summary>
    ''' PivotGraph3DEvents
    ''' </summary>
    Public Sub OnPivotGraph3DEvents(ByRef MySender As PivotGraph, ByVal MyProperty As PivotGraph3DEvents,
                                    ByRef MyData As Object) Implements IPivotGraph3DEvents.OnPivotGraph3DEvents

    End Sub
#End Region

End Class
