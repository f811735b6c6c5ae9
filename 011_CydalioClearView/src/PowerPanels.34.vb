' Maps clicks on the graph-type ribbon buttons to a Graph2dType value on the form's PivotGraph,
' then calls InitialiseRibbon. Column, cylinder, cone and pyramid buttons go through
' OnGraphTypeColumn. The line-graph dropdown is built on demand by CreateLineGraphElements, which
' creates its labels and buttons, adds them to GraphType2DLine and wires all six line buttons to
' OnRBGraph2DLine. Both handlers choose the type by comparing the sender's reference against the
' button fields, so those fields must hold the same instances that raise the Click events.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports Cydalio.Win.OLAP.Source
Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid
Imports PowerPanels.Repositories
Imports Cydalio.Solutions
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.OLAP.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Common
Imports Cydalio.ClearView.Chart

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    'Column Graph Ribbon Group

    'Line Graph Ribbon Group


#Region "Control Methods"


    ''' <summary>
    ''' Handles the column, cylinder, cone and pyramid buttons. It sets the graph type matching the
    ''' clicked button, then refreshes the ribbon.
    ''' </summary>
    Private Sub OnGraphTypeColumn(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim Graph As PivotGraph
        ' Neither a null sender nor a missing PivotGraph changes anything, and in both cases the
        ' method returns before InitialiseRibbon, so the ribbon is not refreshed.
        If MySender Is Nothing Then Exit Sub

        Graph = Me.PivotGraph
        If Graph Is Nothing Then Exit Sub

        ' Select Case True runs the first Case whose expression is True, and Is compares
        ' references. For example, a click on RBGraph3dColumnConeStacked sets ColumnCone3DStacked,
        ' while another button object with the same text would match no Case.
        Select Case True
            Case MySender Is RBGraph2dColumnClustered
                Graph.Graph2dType = Graph2dType.ColumnClustered
            Case MySender Is RBGraph2dColumnStacked
                Graph.Graph2dType = Graph2dType.ColumnStacked
            Case MySender Is RBGraph2dColumn100Percent
                Graph.Graph2dType = Graph2dType.Column100Percent

            ' The 3D, cylinder, cone and pyramid variants are all stored through the same
            ' Graph2dType property. This code has no separate 3D setting.
            Case MySender Is RBGraph3dColumnClustered
                Graph.Graph2dType = Graph2dType.Column3DClustered
            Case MySender Is RBGraph3dColumnStacked
                Graph.Graph2dType = Graph2dType.Column3DStacked
            Case MySender Is RBGraph3dColumn100Percent
                Graph.Graph2dType = Graph2dType.Column3D100Percent
            Case MySender Is RBGraph3dColumnMultiRow
                Graph.Graph2dType = Graph2dType.Column3DMultiRow

            Case MySender Is RBGraph3dColumnCylinderClustered
                Graph.Graph2dType = Graph2dType.ColumnCylinder3DClustered
            Case MySender Is RBGraph3dColumnCylinderStacked
                Graph.Graph2dType = Graph2dType.ColumnCylinder3DStacked
            Case MySender Is RBGraph3dColumnCylinder100Percent
                Graph.Graph2dType = Graph2dType.ColumnCylinder3D100Percent
            Case MySender Is RBGraph3dColumnCylinderMultiRow
                Graph.Graph2dType = Graph2dType.ColumnCylinder3DMultiRow

            Case MySender Is RBGraph3dColumnConeClustered
                Graph.Graph2dType = Graph2dType.ColumnCone3DClustered
            Case MySender Is RBGraph3dColumnConeStacked
                Graph.Graph2dType = Graph2dType.ColumnCone3DStacked
            Case MySender Is RBGraph3dColumnCone100Percent
                Graph.Graph2dType = Graph2dType.ColumnCone3D100Percent
            Case MySender Is RBGraph3dColumnConeMultiRow
                Graph.Graph2dType = Graph2dType.ColumnCone3DMultiRow

            Case MySender Is RBGraph3dColumnPyramidClustered
                Graph.Graph2dType = Graph2dType.ColumnPyramid3DClustered
            Case MySender Is RBGraph3dColumnPyramidStacked
                Graph.Graph2dType = Graph2dType.ColumnPyramid3DStacked
            Case MySender Is RBGraph3dColumnPyramid100Percent
                Graph.Graph2dType = Graph2dType.ColumnPyramid3D100Percent
            Case MySender Is RBGraph3dColumnPyramidMultiRow
                Graph.Graph2dType = Graph2dType.ColumnPyramid3DMultiRow
        End Select

        ' Reached for any non-null sender once a graph exists. A sender that matches no Case
        ' leaves the type as it was but still triggers the call.
        InitialiseRibbon()
    End Sub


    Private Sub CreateLineGraphElements()

        ' Makes the method safe to call more than once. If the dropdown already has any item, no
        ' buttons are recreated and no handlers are attached again. Without this check, a second
        ' call would duplicate the items and make each click run OnRBGraph2DLine twice. The check
        ' counts any item, not just these buttons.
        If GraphType2DLine.DropDownItems.Count > 0 Then Exit Sub

        RLGraph2DLine = New RibbonLabel
        RBGraph2DLineNoStacked = New RibbonButton
        RBGraph2DLineStacked = New RibbonButton
        RLGraph2DLineMarkers = New RibbonLabel
        RBGraph2DLineNoStackedMarker = New RibbonButton
        RBGraph2DLineStackedMarker = New RibbonButton
        RLGraph3DLine = New RibbonLabel
        RBGraph3DLineNoStacked = New RibbonButton
        RBGraph3DLineStacked = New RibbonButton

        RLGraph2DLine.Tag = "RLGraph2DLine"
        RBGraph2DLineNoStacked.Tag = "RBGraph2dLineNoStacked"
        RBGraph2DLineStacked.Tag = "RBGraph2dLineStacked"
        RLGraph2DLineMarkers.Tag = "RLGraph2DLineMarkers"
        RBGraph2DLineNoStackedMarker.Tag = "RBGraph2dLineNoStackedMarker"
        RBGraph2DLineStackedMarker.Tag = "RBGraph2dLineStackedMarker"
        RLGraph3DLine.Tag = "RLGraph3DLine"
        RBGraph3DLineNoStacked.Tag = "RBGraph3dLineNoStacked"
        RBGraph3DLineStacked.Tag = "RBGraph3dLineStacked"

        ' The marker and non-marker groups reuse the same button texts, "Line" and "Stacked Line".
        ' Only the label placed before each pair tells them apart in the dropdown.
        RLGraph2DLine.Text = "2D Line"
        RBGraph2DLineNoStacked.Text = "Line"
        RBGraph2DLineStacked.Text = "Stacked Line"
        RLGraph2DLineMarkers.Text = "2D Line with Markers"
        RBGraph2DLineNoStackedMarker.Text = "Line"
        RBGraph2DLineStackedMarker.Text = "Stacked Line"
        RLGraph3DLine.Text = "3D Line"
        RBGraph3DLineNoStacked.Text = "Line"
        RBGraph3DLineStacked.Text = "Stacked Line"

        ' Items appear in the order they are added, so each group label must be added directly
        ' before its two buttons.
        GraphType2DLine.DropDownItems.Add(RLGraph2DLine)
        GraphType2DLine.DropDownItems.Add(RBGraph2DLineNoStacked)
        GraphType2DLine.DropDownItems.Add(RBGraph2DLineStacked)
        GraphType2DLine.DropDownItems.Add(RLGraph2DLineMarkers)
        GraphType2DLine.DropDownItems.Add(RBGraph2DLineNoStackedMarker)
        GraphType2DLine.DropDownItems.Add(RBGraph2DLineStackedMarker)

        GraphType2DLine.DropDownItems.Add(RLGraph3DLine)
        GraphType2DLine.DropDownItems.Add(RBGraph3DLineNoStacked)
        GraphType2DLine.DropDownItems.Add(RBGraph3DLineStacked)

        ' The labels get no handler. All six buttons share one handler, which identifies the
        ' clicked button by reference.
        AddHandler RBGraph2DLineNoStacked.Click, AddressOf Me.OnRBGraph2DLine
        AddHandler RBGraph2DLineStacked.Click, AddressOf Me.OnRBGraph2DLine
        AddHandler RBGraph2DLineNoStackedMarker.Click, AddressOf Me.OnRBGraph2DLine
        AddHandler RBGraph2DLineStackedMarker.Click, AddressOf Me.OnRBGraph2DLine
        AddHandler RBGraph3DLineNoStacked.Click, AddressOf Me.OnRBGraph2DLine
        AddHandler RBGraph3DLineStacked.Click, AddressOf Me.OnRBGraph2DLine
    End Sub


    ''' <summary>
    ''' Works the same way as OnGraphTypeColumn, but for the line buttons created in
    ''' CreateLineGraphElements. For example, RBGraph2DLineStackedMarker sets LineStackedMarker, and
    ''' RBGraph3DLineNoStacked sets Line3DClustered.
    ''' </summary>
    Private Sub OnRBGraph2DLine(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim Graph As PivotGraph
        If MySender Is Nothing Then Exit Sub

        Graph = Me.PivotGraph
        If Graph Is Nothing Then Exit Sub

        Select Case True
            ' These fields are Nothing until CreateLineGraphElements has run. Until then, no Case
            ' can match a real sender.
            Case MySender Is RBGraph2DLineNoStacked
                Graph.Graph2dType = Graph2dType.LineClustered

            Case MySender Is RBGraph2DLineStacked
                Graph.Graph2dType = Graph2dType.LineStacked

            Case MySender Is RBGraph2DLineNoStackedMarker
                Graph.Graph2dType = Graph2dType.LineClusteredMarker

            Case MySender Is RBGraph2DLineStackedMarker
                Graph.Graph2dType = Graph2dType.LineStackedMarker

            Case MySender Is RBGraph3DLineNoStacked
                Graph.Graph2dType = Graph2dType.Line3DClustered

            Case MySender Is RBGraph3DLineStacked
                Graph.Graph2dType = Graph2dType.Line3DStacked
        End Select

        ' This runs even when the sender matched no Case, so the ribbon is refreshed with the
        ' type left unchanged.
        InitialiseRibbon()
    End Sub

#End Region
End Class
