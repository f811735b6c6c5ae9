' Builds the pie, scatter and area drop-down menus of the graph ribbon on first use, and turns a
' click on a menu button into a new chart type on the current pivot graph. Each Create method
' fills its ribbon menu only while the menu is still empty, so repeated calls leave one set of
' items and one handler per button. OnGraphTypePie and OnGraphTypeScatter cast the form's current
' control to a pivot graph. They set its GraphType from whichever button raised the event, then
' call RefreshGraphRibbon so the ribbon reflects the new type.
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports Lormetro.Client
Imports Lormetro.Core
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports Cydalio.BIAnalysis

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
    Implements Cydalio.Win.OLAP.IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema


#Region " Class member declarations "

#End Region

#Region " Pie Graph Elements "


    Private Sub CreatePieGraphElements()
        ' Returns at once when the menu already has items, so a second call neither duplicates the
        ' eight items nor attaches Click again, which would run the handler twice per click.
        If RMGraphPie.Items.Count > 0 Then Exit Sub

        RLGraph2DPie = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph2DPie = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph2DPieExploded = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph2DPieStacked = New C1.Win.C1Ribbon.RibbonButton()
        RLGraph3DPie = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph3DPie = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3DPieExploded = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3DPieStacked = New C1.Win.C1Ribbon.RibbonButton()

        RLGraph2DPie.Name = "RLGraph2DPie"
        RBGraph2DPie.Name = "RBGraph2DPie"
        RBGraph2DPieExploded.Name = "RBGraph2DPieExploded"
        RBGraph2DPieStacked.Name = "RBGraph2DPieStacked"
        RLGraph3DPie.Name = "RLGraph3DPie"
        RBGraph3DPie.Name = "RBGraph3DPie"
        RBGraph3DPieExploded.Name = "RBGraph3DPieExploded"
        RBGraph3DPieStacked.Name = "RBGraph3DPieStacked"

        RLGraph2DPie.Text = "2D Pie"
        RBGraph2DPie.Text = "Pie in 2D"
        RBGraph2DPieExploded.Text = "Exploded Pie in 2D"
        RBGraph2DPieStacked.Text = "Stacked Pie in 2D"
        RLGraph3DPie.Text = "3D Pie"
        RBGraph3DPie.Text = "Pie in 3D"
        RBGraph3DPieExploded.Text = "Exploded Pie in 3D"
        RBGraph3DPieStacked.Text = "Stacked Pie in 3D"

        ' Menu order differs from creation order: each group runs label, plain, stacked, exploded,
        ' with the 2D group first and then the 3D group.
        RMGraphPie.Items.Add(RLGraph2DPie)
        RMGraphPie.Items.Add(RBGraph2DPie)
        RMGraphPie.Items.Add(RBGraph2DPieStacked)
        RMGraphPie.Items.Add(RBGraph2DPieExploded)
        RMGraphPie.Items.Add(RLGraph3DPie)
        RMGraphPie.Items.Add(RBGraph3DPie)
        RMGraphPie.Items.Add(RBGraph3DPieStacked)
        RMGraphPie.Items.Add(RBGraph3DPieExploded)

        ' Each button's Tag holds the Graph2dType it stands for, and the two labels get none; the
        ' 3D buttons carry 3D members of the same Graph2dType enumeration.
        RBGraph2DPie.Tag = Cydalio.Common.Graph.Graph2dType.Pie
        RBGraph2DPieStacked.Tag = Cydalio.Common.Graph.Graph2dType.PieStacked
        RBGraph2DPieExploded.Tag = Cydalio.Common.Graph.Graph2dType.PieExploded
        RBGraph3DPie.Tag = Cydalio.Common.Graph.Graph2dType.Pie3D
        RBGraph3DPieStacked.Tag = Cydalio.Common.Graph.Graph2dType.PieStacked3D
        RBGraph3DPieExploded.Tag = Cydalio.Common.Graph.Graph2dType.PieExploded3D

        For Each MyItem As Object In RMGraphPie.Items
            ' The test compares exact runtime types, so only plain RibbonButton items get the
            ' Click handler and the two RibbonLabel headings are skipped; a subclass of
            ' RibbonButton would be skipped too.
            If MyItem.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
                AddHandler CType(MyItem, C1.Win.C1Ribbon.RibbonButton).Click, AddressOf OnGraphTypeOthers
            End If
        Next
    End Sub

    Private Sub OnGraphTypePie(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' A null sender ends the call before the current control is read.
        If MySender Is Nothing Then Exit Sub

        ' CType yields Nothing when CurrentControl is Nothing, which the next line catches; a
        ' current control of another type would throw here instead.
        Dim MyPivotGraph As Cydalio.Win.OLAP.PivotGraph = CType(CurrentControl, Cydalio.Win.OLAP.PivotGraph)
        If MyPivotGraph Is Nothing Then Exit Sub

        ' Select Case True runs the first case whose reference comparison is True; a sender
        ' matching no case leaves GraphType as it was, yet RefreshGraphRibbon still runs.
        Select Case True
            Case MySender Is RBGraph2DPie
                MyPivotGraph.GraphType = Cydalio.Common.Graph.Graph2dType.Pie
            Case MySender Is RBGraph2DPieExploded
                MyPivotGraph.GraphType = Cydalio.Common.Graph.Graph2dType.PieExploded
            Case MySender Is RBGraph3DPie
                MyPivotGraph.GraphType = Cydalio.Common.Graph.Graph2dType.Pie3D
            Case MySender Is RBGraph3DPieExploded
                MyPivotGraph.GraphType = Cydalio.Common.Graph.Graph2dType.PieExploded3D
        End Select

        RefreshGraphRibbon()
    End Sub


#End Region

#Region " Scatter Graph Elements "

    Private Sub CreateScatterGraphElements()
        ' Same guard as the pie menu: a filled menu means its label, button and handler already
        ' exist.
        If RMGraphScatter.Items.Count > 0 Then Exit Sub

        RLGraph2dScatter = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph2dScatteredOnlyMarkers = New C1.Win.C1Ribbon.RibbonButton()

        RMGraphScatter.Items.Add(RLGraph2dScatter)
        RMGraphScatter.Items.Add(RBGraph2dScatteredOnlyMarkers)

        RLGraph2dScatter.Name = "RLGraph2dScatter"
        RLGraph2dScatter.Text = "Scatter"
        RBGraph2dScatteredOnlyMarkers.Name = "RBGraph2dScatteredOnlyMarkers"
        RBGraph2dScatteredOnlyMarkers.Text = "Scatter with only markers"

        ' Only the one button gets a handler; the label serves as a heading.
        AddHandler RBGraph2dScatteredOnlyMarkers.Click, AddressOf OnGraphTypeScatter
    End Sub

    ''' <summary>
    ''' Sets the current pivot graph to marker-only scatter, then refreshes the graph
    ''' ribbon.
    ''' </summary>
    Private Sub OnGraphTypeScatter(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub

        ' As in OnGraphTypePie, a missing current control ends the call without changing anything
        ' or refreshing the ribbon.
        Dim MyPivotGraph As Cydalio.Win.OLAP.PivotGraph = CType(CurrentControl, Cydalio.Win.OLAP.PivotGraph)
        If MyPivotGraph Is Nothing Then Exit Sub

        ' With a single case, any sender other than the marker-only button changes nothing before
        ' the refresh.
        Select Case True
            Case MySender Is RBGraph2dScatteredOnlyMarkers
                MyPivotGraph.GraphType = Cydalio.Common.Graph.Graph2dType.ScatterOnlyMarkers
        End Select

        RefreshGraphRibbon()
    End Sub

#End Region

#Region " Area Graph Elements "

    Private Sub CreateAreaGraphElements()
        ' Guarded like the other menus, so the six Click handlers below are attached once.
        If RMGraphArea.Items.Count > 0 Then Exit Sub

        RLGraph2dArea = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph2dAreaClustered = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph2dAreaStacked = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph2dArea100Percent = New C1.Win.C1Ribbon.RibbonButton()
        RLGraph3dArea = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph3dAreaClustered = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dAreaStacked = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dArea100Percent = New C1.Win.C1Ribbon.RibbonButton()

        ' Items are added before their Name and Text are set; the menu holds these same objects,
        ' so the later assignments still show in it.
        RMGraphArea.Items.Add(RLGraph2dArea)
        RMGraphArea.Items.Add(RBGraph2dAreaClustered)
        RMGraphArea.Items.Add(RBGraph2dAreaStacked)
        RMGraphArea.Items.Add(RBGraph2dArea100Percent)
        RMGraphArea.Items.Add(RLGraph3dArea)
        RMGraphArea.Items.Add(RBGraph3dAreaClustered)
        RMGraphArea.Items.Add(RBGraph3dAreaStacked)
        RMGraphArea.Items.Add(RBGraph3dArea100Percent)

        RLGraph2dArea.Name = "RLGraph2dArea"
        RLGraph2dArea.Text = "2D Area"
        RBGraph2dAreaClustered.Name = "RBGraph2dAreaClustered"
        RBGraph2dAreaClustered.Text = "Clustered Area"
        ' This Name string is not the same as the field's name; code that looks items up by Name
        ' must use the string as written here.
        RBGraph2dAreaStacked.Name = "RBGraph2dArearStacked"
        RBGraph2dAreaStacked.Text = "Stacked Area"
        RBGraph2dArea100Percent.Name = "RBGraph2dArea100Percent"
        RBGraph2dArea100Percent.Text = "100% Area"

        RLGraph3dArea.Name = "RLGraph3dArea"
        RLGraph3dArea.Text = "3D Area"
        RBGraph3dAreaClustered.Name = "RBGraph3dAreaClustered"
        RBGraph3dAreaClustered.Text = "3-D Clustered Area"
        RBGraph3dAreaStacked.Name = "RBGraph3dArearStacked"
        RBGraph3dAreaStacked.Text = "Stacked Area in 3-D"
        RBGraph3dArea100Percent.Name = "RBGraph3dArea100Percent"
        RBGraph3dArea100Percent.Text = "100% Area in 3-D"

        ' All six buttons share OnGraphTypeArea, and the two labels get no handler; unlike the pie
        ' buttons, none of these is given a Tag.
        AddHandler RBGraph2dAreaClustered.Click, AddressOf OnGraphTypeArea
        AddHandler RBGraph2dAreaStacked.Click, AddressOf OnGraphTypeArea
        AddHandler RBGraph2dArea100Percent.Click, AddressOf OnGraphTypeArea
        AddHandler RBGraph3dAreaClustered.Click, AddressOf OnGraphTypeArea
        AddHandler RBGraph3dAreaStacked.Click, AddressOf OnGraphTypeArea
        AddHandler RBGraph3dArea100Percent.Click, AddressOf OnGraphTypeArea
    End Sub


#End Region

End Class
