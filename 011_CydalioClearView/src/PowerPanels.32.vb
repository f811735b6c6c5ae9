' Applies bar-chart styles chosen on the ribbon to the form's current pivot graph. One shared
' click handler works out which ribbon button raised the event, sets the matching two-dimensional
' graph type on the graph, and then calls InitialiseRibbon.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports PowerPanels.Repositories
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Win.OLAP

Imports System.ComponentModel

Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1FlexGridPrinter
Imports C1.Win.C1Input
Imports C1.Win.C1Report

Imports Lormetro.Core
Imports Lormetro.Client

Imports System.ServiceProcess
Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Xml.Serialization

Partial Public Class PowerPanels
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

#Region " Designer codes  "

#Region " Graph Type selection "

#End Region

#End Region

#Region " New Add-In Installation and Shared Management "

#End Region

#Region " Ribbon Pivot Graph  "

  ''' <summary>
  ''' Shared handler for the bar-style buttons. It identifies the button by comparing object
  ''' references against each known control, so it does not use the button's text or tag.
  ''' </summary>
  Private Sub OnGraphTypeBar(ByVal MySender As Object, ByVal e As System.EventArgs)

    Dim MyGraph As PivotGraph

    ' A call with no sender cannot be matched to any button, so the handler returns and nothing
    ' changes.
    If MySender Is Nothing Then Exit Sub

    ' CType throws if Me.PivotGraph is neither a PivotGraph nor Nothing.
    MyGraph = Me.PivotGraph
    ' With no active pivot graph the handler returns early, so InitialiseRibbon is not called
    ' either.
    If MyGraph Is Nothing Then Exit Sub

    ' Cases are tested in order and only the first true one runs. For example, a sender that is
    ' RBGraph3dBarConeStacked sets BarCone3DStacked. A sender that matches no case leaves the type
    ' unchanged.
    Select Case True
      Case MySender Is RBGraph2dBarClustered
        MyGraph.Graph2dType = Graph2dType.BarClustered
      Case MySender Is RBGraph2dBarStacked
        MyGraph.Graph2dType = Graph2dType.BarStacked
      Case MySender Is RBGraph2dBar100Percent
        MyGraph.Graph2dType = Graph2dType.Bar100Percent
      Case MySender Is RBGraph3dBarClustered
        MyGraph.Graph2dType = Graph2dType.Bar3DClustered
      Case MySender Is RBGraph3dBarStacked
        MyGraph.Graph2dType = Graph2dType.Bar3DStacked
      Case MySender Is RBGraph3dBar100Percent
        MyGraph.Graph2dType = Graph2dType.Bar3D100Percent
      Case MySender Is RBGraph3dBarCylinderClustered
        MyGraph.Graph2dType = Graph2dType.BarCylinder3DClustered
      Case MySender Is RBGraph3dBarCylinderStacked
        MyGraph.Graph2dType = Graph2dType.BarCylinder3DStacked
      Case MySender Is RBGraph3dBarCylinder100Percent
        MyGraph.Graph2dType = Graph2dType.BarCylinder3D100Percent
      Case MySender Is RBGraph3dBarConeClustered
        MyGraph.Graph2dType = Graph2dType.BarCone3DClustered
      Case MySender Is RBGraph3dBarConeStacked
        MyGraph.Graph2dType = Graph2dType.BarCone3DStacked
      Case MySender Is RBGraph3dBarCone100Percent
        MyGraph.Graph2dType = Graph2dType.BarCone3D100Percent
      Case MySender Is RBGraph3dBarPyramidClustered
        MyGraph.Graph2dType = Graph2dType.BarPyramid3DClustered
      Case MySender Is RBGraph3dBarPyramidStacked
        MyGraph.Graph2dType = Graph2dType.BarPyramid3DStacked
      Case MySender Is RBGraph3dBarPyramid100Percent
        MyGraph.Graph2dType = Graph2dType.BarPyramid3D100Percent
    End Select

    ' Runs whenever a graph exists, including when no case matched.
    InitialiseRibbon()

  End Sub

#End Region



End Class
