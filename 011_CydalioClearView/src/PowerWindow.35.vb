' Handles two ribbon tasks for the pivot graph: switching the current 2D graph type from a ribbon
' button, and building the data-label position menu once. The graph-type handler reads the new
' type from the clicked button's Tag and then refreshes the graph ribbon. The menu builder fills
' RMGraphDataLabels with toggle buttons kept in form fields and routes every click to
' OnRBGraph2dDataLabels.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.DirectoryServices

Imports Lormetro.Client
Imports Lormetro.Core
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation

#End Region

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, ISegmentationControlEvents, IStatusBar, IRankTrendTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IPivotGraph3DEvents, IPivotGraphEvents, ISmartPanel, IExplorers, ILicense, IExecuteDocuments, ICurrentObjects, IImageList, ISuperToolTip, ILocalization, IColorSchema

    ''' <summary>
    ''' Exits without any change if the sender is Nothing, there is no current pivot graph, the
    ''' sender is not a RibbonButton, or its Tag is missing or of the wrong type.
    ''' </summary>
    Private Sub OnGraphTypeOthers(MySender As Object, e As EventArgs)
        If MySender Is Nothing Then Return

        Dim MyPivotGraph As PivotGraph = CType(Me.GetCurrentPivotGraph(), PivotGraph)
        If MyPivotGraph Is Nothing Then Return

        Dim MyButton As RibbonButton = TryCast(MySender, RibbonButton)
        If MyButton Is Nothing Then Return

        If MyButton.Tag Is Nothing Then Return
        ' GetType compares the exact runtime type, so a Tag holding another type, such as a plain
        ' Integer with the same numeric value, is ignored.
        If MyButton.Tag.GetType() IsNot GetType(Graph2dType) Then Return

        ' Because of the check above, this conversion only ever receives a boxed Graph2dType.
        MyPivotGraph.Graph2dType = CType(MyButton.Tag, Graph2dType)
        ' The ribbon is refreshed after the assignment so its controls show the newly chosen graph
        ' type.
        Me.RefreshGraphRibbon()
    End Sub

    ''' <summary>
    ''' Repeat calls do nothing once the menu has any items, so buttons and click handlers are never
    ''' added twice.
    ''' </summary>
    Private Sub CreateDataLabelElements()
        If RMGraphDataLabels.Items.Count > 0 Then Return

        ' The buttons are kept in form fields so that other code can refer to them after the menu
        ' is built.
        RTBGraphDataLabelsNone = New RibbonToggleButton()
        RTBGraphDataLabelsAuto = New RibbonToggleButton()
        RTBGraphDataLabelsEast = New RibbonToggleButton()
        RTBGraphDataLabelsNorth = New RibbonToggleButton()
        RTBGraphDataLabelsNorthEast = New RibbonToggleButton()
        RTBGraphDataLabelsNorthWest = New RibbonToggleButton()
        RTBGraphDataLabelsSouth = New RibbonToggleButton()
        RTBGraphDataLabelsSouthEast = New RibbonToggleButton()
        RTBGraphDataLabelsSouthWest = New RibbonToggleButton()
        RTBGraphDataLabelsWest = New RibbonToggleButton()
        RTBGraphDataLabelsOrthogonal = New RibbonToggleButton()
        RTBGraphDataLabelsRadial = New RibbonToggleButton()

        RTBGraphDataLabelsNone.Text = "None (Do not display data labels)"
        RTBGraphDataLabelsAuto.Text = "Auto"
        RTBGraphDataLabelsEast.Text = "East"
        RTBGraphDataLabelsNorth.Text = "North"
        RTBGraphDataLabelsNorthEast.Text = "NorthEast"
        RTBGraphDataLabelsNorthWest.Text = "NorthWest"
        RTBGraphDataLabelsOrthogonal.Text = "Orthogonal"
        RTBGraphDataLabelsRadial.Text = "Radial"
        RTBGraphDataLabelsSouth.Text = "South"
        RTBGraphDataLabelsSouthEast.Text = "SouthEast"
        RTBGraphDataLabelsSouthWest.Text = "SouthWest"
        RTBGraphDataLabelsWest.Text = "West"

        ' The order of Add calls sets the menu order: None, a separator, Auto and the eight
        ' compass positions, a separator, then Orthogonal and Radial. The Text assignments above
        ' follow a different order, which has no effect on the menu.
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsNone)
        RMGraphDataLabels.Items.Add(New RibbonSeparator())
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsAuto)
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsEast)
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsNorth)
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsNorthEast)
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsNorthWest)
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsSouth)
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsSouthEast)
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsSouthWest)
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsWest)
        RMGraphDataLabels.Items.Add(New RibbonSeparator())
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsOrthogonal)
        RMGraphDataLabels.Items.Add(RTBGraphDataLabelsRadial)

        ' All twelve buttons share one handler, so that handler must tell the positions apart from
        ' the sender.
        AddHandler RTBGraphDataLabelsNone.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsAuto.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsEast.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsNorth.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsNorthEast.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsNorthWest.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsSouth.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsSouthEast.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsSouthWest.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsWest.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsOrthogonal.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler RTBGraphDataLabelsRadial.Click, AddressOf OnRBGraph2dDataLabels
    End Sub

End Class
