' Turns a click on any of the six area-chart ribbon buttons into an area graph type on the current
' pivot page, then refreshes the interface; nothing happens without a sender or current page.
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Graph
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis
Imports Cydalio.Common.AspectAnalysis.Configuration

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Graph 2d Area"
    Private Sub OnGraphTypeArea(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyPivotGraph As PivotGraph
        If MySender Is Nothing Then
            Exit Sub
        End If
        MyPivotGraph = CType(Me.CurrentPivotPage, PivotGraph)
        If MyPivotGraph Is Nothing Then
            Exit Sub
        End If
        ' Select Case True runs the first Case whose sender test holds; a sender matching none
        ' leaves the graph type unchanged, but the interface is still refreshed.
        Select Case True
            Case MySender Is RBGraph2dAreaClustered
                MyPivotGraph.Graph2dType = Graph2dType.AreaClustered
            Case MySender Is RBGraph2dAreaStacked
                MyPivotGraph.Graph2dType = Graph2dType.AreaStacked
            Case MySender Is RBGraph2dArea100Percent
                MyPivotGraph.Graph2dType = Graph2dType.Area100Percent

            ' The 3D area buttons set the same Graph2dType property, using its 3D members.
            Case MySender Is RBGraph3dAreaClustered
                MyPivotGraph.Graph2dType = Graph2dType.Area3dClustered
            Case MySender Is RBGraph3dAreaStacked
                MyPivotGraph.Graph2dType = Graph2dType.Area3dStacked
            Case MySender Is RBGraph3dArea100Percent
                MyPivotGraph.Graph2dType = Graph2dType.Area3d100Percent
        End Select
        Me.RefreshUserInterface()
    End Sub
#End Region


End Class
