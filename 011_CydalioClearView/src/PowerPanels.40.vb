' Ribbon handlers that edit the current sheet's pivot graph header and footer: show or hide them,
' dock them to a side, copy typed text onto them, and open the styles explorer on either one. Each
' handler reads Me.PivotGraph and returns early when it is Nothing, so a sheet without a graph
' ignores these controls. The visibility and compass clicks end by calling InitialiseRibbon, while
' the text handler is skipped whenever mvarFiregraph is True.
Imports Cydalio.Common.Data
Imports Cydalio.Common.Data.SQL

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region " Pivot Graph Events "

#Region " Header / Footer "

    ''' <summary>
    ''' One handler serves all ten header and footer buttons and tells them apart by comparing the
    ''' sender's identity.
    ''' </summary>
    Private Sub OnPivotGraph2DHeaderFooter(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RTBHeaderVisible.Click, RTBHeaderCompassNorth.Click, RTBHeaderCompassSouth.Click, RTBHeaderCompassEast.Click, RTBHeaderCompassWest.Click, RTBFooterVisible.Click, RTBFooterCompassNorth.Click, RTBFooterCompassSouth.Click, RTBFooterCompassEast.Click, RTBFooterCompassWest.Click

        Dim graph As Cydalio.Win.OLAP.PivotGraph

        If MySender Is Nothing Then Exit Sub

        graph = Me.PivotGraph

        If graph Is Nothing Then Exit Sub

        ' Select Case True runs only the first Case whose identity test holds, so exactly one
        ' property changes per click.
        Select Case True

            Case MySender Is RTBHeaderVisible
                ' Visibility toggles rather than being set, so each click flips the current state.
                graph.Header.Visible = Not graph.Header.Visible

            Case MySender Is RTBHeaderCompassNorth
                ' Compass picks the chart side the header docks to; North places it above the
                ' plot.
                graph.Header.Compass = C1.Win.C1Chart.CompassEnum.North

            Case MySender Is RTBHeaderCompassSouth
                graph.Header.Compass = C1.Win.C1Chart.CompassEnum.South

            Case MySender Is RTBHeaderCompassEast
                graph.Header.Compass = C1.Win.C1Chart.CompassEnum.East

            Case MySender Is RTBHeaderCompassWest
                graph.Header.Compass = C1.Win.C1Chart.CompassEnum.West

            Case MySender Is RMGraphHeader

            Case MySender Is RTBFooterVisible
                graph.Footer.Visible = Not graph.Footer.Visible

            Case MySender Is RTBFooterCompassNorth
                graph.Footer.Compass = C1.Win.C1Chart.CompassEnum.North

            Case MySender Is RTBFooterCompassSouth
                graph.Footer.Compass = C1.Win.C1Chart.CompassEnum.South

            Case MySender Is RTBFooterCompassEast
                graph.Footer.Compass = C1.Win.C1Chart.CompassEnum.East

            Case MySender Is RTBFooterCompassWest
                graph.Footer.Compass = C1.Win.C1Chart.CompassEnum.West

            Case MySender Is RMGraphFooter

        End Select

        ' Reached after any matched button, so the ribbon is reinitialised once the graph has
        ' changed.
        InitialiseRibbon()

    End Sub

#End Region

    ''' <summary>
    ''' Copies a ribbon text box's contents onto the graph header or footer as the user types.
    ''' </summary>
    Private Sub OnRTBHeaderFooterTextChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim graph As Cydalio.Win.OLAP.PivotGraph

        ' While mvarFiregraph is True, text changes are not pushed to the graph.
        If mvarFiregraph Then Exit Sub

        If MySender Is Nothing Then Exit Sub

        graph = Me.PivotGraph

        If graph Is Nothing Then Exit Sub

        Select Case True

            Case MySender Is RTBGraph2DHeader
                ' Text typed while the header is hidden is not copied, so the graph keeps its old
                ' header text.
                If Not graph.Header.Visible Then Exit Sub
                graph.Header.Text = RTBGraph2DHeader.Text

            Case MySender Is RTBGraph2DFooter
                If Not graph.Footer.Visible Then Exit Sub
                graph.Footer.Text = RTBGraph2DFooter.Text

        End Select

    End Sub

    ''' <summary>
    ''' Opens the styles explorer on the header of the current sheet's graph. Does nothing when
    ''' the sheet holds no graph.
    ''' </summary>
    Private Sub OnRBHeaderStyle(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBHeaderStyle.Click

        Dim graph As Cydalio.Win.OLAP.PivotGraph

        graph = Me.PivotGraph

        If graph Is Nothing Then Exit Sub

        ' Both branches select the styles tab; a hidden tab is first made visible so that
        ' selecting it has an effect.
        If Not Graph2DStylesExplorer.TabVisible Then

            Graph2DStylesExplorer.TabVisible = True
            DockingTabRight.SelectedTab = Graph2DStylesExplorer

        Else

            DockingTabRight.SelectedTab = Graph2DStylesExplorer

        End If

        ' Passing Header tells the explorer which part of the graph its style edits apply to.
        Graph2DStylesExplorer.InitialiseStyles(graph, PivotGraphSelectedStyleEnum.Header)

    End Sub

    ''' <summary>
    ''' Same flow as OnRBHeaderStyle, but the explorer is initialised on the footer.
    ''' </summary>
    Private Sub OnRBFooterStyle(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBFooterStyle.Click

        Dim graph As Cydalio.Win.OLAP.PivotGraph

        graph = Me.PivotGraph

        If graph Is Nothing Then Exit Sub

        If Not Graph2DStylesExplorer.TabVisible Then

            Graph2DStylesExplorer.TabVisible = True
            DockingTabRight.SelectedTab = Graph2DStylesExplorer

        Else

            DockingTabRight.SelectedTab = Graph2DStylesExplorer

        End If

        Graph2DStylesExplorer.InitialiseStyles(graph, PivotGraphSelectedStyleEnum.Footer)

    End Sub

#End Region

#Region " Visual Effects "

#Region "Internal Declarations"

#End Region

#Region " Controls "

    ''' <summary>
    ''' Declared WithEvents so that methods can bind to these ribbon boxes with Handles clauses.
    ''' </summary>
    Private WithEvents RNBGraph2DDepth As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBGraph2DElevation As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBGraph2DRotation As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBGraph2DAlpha As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RCBVisualEffectsEnable As C1.Win.C1Ribbon.RibbonCheckBox
    Private WithEvents RNBVisualEffectsBrightness As C1.Win.C1Ribbon.RibbonNumericBox

#End Region

#End Region

End Class
