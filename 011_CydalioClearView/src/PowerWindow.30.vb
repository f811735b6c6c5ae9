' Ribbon handlers for the graph commands of the power window: clicks on bar-style buttons switch
' the active pivot graph to the matching 2D or 3D type, and a pair of toggle buttons, built once
' on demand, chooses whether the active graph works on its primary or secondary chart group. Every
' handler acts only on the document currently active in the dock host and does nothing when none
' is active. The chart-group handler relies on the toggle fields that CreateChartGroupSelection
' sets, so that method must run before either button can be clicked.
Imports C1.Win.C1Command
Imports Cydalio.Common.Form
Imports Cydalio.Common.Reports
Imports Cydalio.Common.Storage
Imports Cydalio.Common.Reports.Interfaces
Imports Cydalio.Location
Imports PowerPanels.Repositories
Imports Cydalio.Win.OLAP.C1FxGridHelper
Imports Cydalio.Win.OLAP.FxExpression
Imports Cydalio.Common.Graph
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP.OLAPSlice
Imports PowerPanels.CommonInterfaces
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms.ComboBox
Imports C1.C1Excel
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Spreadsheet
Imports Cydalio.Common
Imports Cydalio.Win.Helpers
Imports Cydalio.Win.Controls.Dialog
Imports Cydalio.Common.Screen
Imports Cydalio.ClearView.OLAP
Imports Cydalio.Win.SQL
Imports System.Windows.Forms.Cursor
Imports Cydalio.BIAnalysis.MultiVariant
Imports Cydalio.Win.Core
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.BIAnalysis
Imports System.DirectoryServices
Imports System.Security.Permissions

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Graph"

    Private Sub OnGraphTypeBar(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyGraph As PivotGraph

        If MySender Is Nothing Then Exit Sub

        ' ActiveDocument is cast straight to PivotGraph; when no document is active the result is
        ' Nothing and the handler ends without touching the ribbon.
        MyGraph = CType(MyDockHost.ActiveDocument, PivotGraph)
        If MyGraph Is Nothing Then Exit Sub

        ' Select Case True tests each button by reference in order and applies the first match; a
        ' sender matching no button leaves the graph type unchanged.
        Select Case True
            Case MySender Is Me.RBGraph2dBarClustered
                ChangeGraphType(MyGraph, Graph2dType.Bar_Clustered)

            Case MySender Is Me.RBGraph2dBarStacked
                ChangeGraphType(MyGraph, Graph2dType.Bar_Stacked)

            Case MySender Is Me.RBGraph2dBar100Percent
                ChangeGraphType(MyGraph, Graph2dType.Bar_100Percent)

            Case MySender Is Me.RBGraph3dBarClustered
                ChangeGraphType(MyGraph, Graph2dType.Bar3d_Clustered)

            Case MySender Is Me.RBGraph3dBarStacked
                ChangeGraphType(MyGraph, Graph2dType.Bar3d_Stacked)

            Case MySender Is Me.RBGraph3dBar100Percent
                ChangeGraphType(MyGraph, Graph2dType.Bar3d_100Percent)

            Case MySender Is Me.RBGraph3dBarCylinderClustered
                ChangeGraphType(MyGraph, Graph2dType.Cylinder_Clustered)

            Case MySender Is Me.RBGraph3dBarCylinderStacked
                ChangeGraphType(MyGraph, Graph2dType.Cylinder_Stacked)

            Case MySender Is Me.RBGraph3dBarCylinder100Percent
                ChangeGraphType(MyGraph, Graph2dType.Cylinder_100Percent)

            Case MySender Is Me.RBGraph3dBarConeClustered
                ChangeGraphType(MyGraph, Graph2dType.Cone_Clustered)

            Case MySender Is Me.RBGraph3dBarConeStacked
                ChangeGraphType(MyGraph, Graph2dType.Cone_Stacked)

            Case MySender Is Me.RBGraph3dBarCone100Percent
                ChangeGraphType(MyGraph, Graph2dType.Cone_100Percent)

            Case MySender Is Me.RBGraph3dBarPyramidClustered
                ChangeGraphType(MyGraph, Graph2dType.Pyramid_Clustered)

            Case MySender Is Me.RBGraph3dBarPyramidStacked
                ChangeGraphType(MyGraph, Graph2dType.Pyramid_Stacked)

            Case MySender Is Me.RBGraph3dBarPyramid100Percent
                ChangeGraphType(MyGraph, Graph2dType.Pyramid_100Percent)
        End Select

        ' Runs even when no case matched, so the ribbon always reflects the graph's current state
        ' after a click.
        Me.RefreshGraphRibbon()
    End Sub

    Private Sub CreateChartGroupSelection()
        Dim IsCreated As Boolean

        ' Any existing item in the group means the buttons were already built, which keeps
        ' repeated calls from adding duplicate buttons or attaching the click handler twice.
        IsCreated = Me.RGChartGroup.Items.Count > 0
        If IsCreated Then Exit Sub

        Me.RTBChartGroup0 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBChartGroup1 = New C1.Win.C1Ribbon.RibbonToggleButton()

        RTBChartGroup0.Name = "RTBChartGroup0"
        RTBChartGroup1.Name = "RTBChartGroup1"

        RTBChartGroup0.Text = "Primary"
        RTBChartGroup1.Text = "Secondary"

        Me.RGChartGroup.Items.Add(RTBChartGroup0)
        Me.RGChartGroup.Items.Add(RTBChartGroup1)

        ' Both buttons share one handler, which tells them apart by comparing the sender with
        ' these fields.
        AddHandler RTBChartGroup0.Click, AddressOf OnChartGroupSelection
        AddHandler RTBChartGroup1.Click, AddressOf OnChartGroupSelection
    End Sub

    Private Sub OnChartGroupSelection(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim GraphWex As PivotGraph

        If MySender Is Nothing Then Exit Sub

        GraphWex = CType(MyDockHost.ActiveDocument, PivotGraph)
        If GraphWex Is Nothing Then Exit Sub

        ' Clearing both and then checking only the clicked button makes the pair behave like radio
        ' buttons: clicking Secondary leaves just RTBChartGroup1 checked.
        Me.RTBChartGroup0.Checked = False
        Me.RTBChartGroup1.Checked = False

        Select Case True
            Case MySender Is Me.RTBChartGroup0
                Me.RTBChartGroup0.Checked = True

            Case MySender Is Me.RTBChartGroup1
                Me.RTBChartGroup1.Checked = True
        End Select

        ' The secondary flag comes from RTBChartGroup1's state, so a sender matching neither
        ' button leaves both unchecked and selects the primary group (False).
        GraphWex.SetSecondaryChartGroup(Me.RTBChartGroup1.Checked)

        If Me.GraphStylesExplorer Is Nothing Then Exit Sub

        ' The styles explorer is rebuilt for the chart element so that it shows the styles of the
        ' newly selected group; when the explorer does not exist, only the group is changed.
        Me.GraphStylesExplorer.InitialiseStyles(GraphWex, PivotGraphSelectedStyleEnum.Chart)

    End Sub
#End Region
End Class
