' Builds the segmentation-analysis ribbon group's three node-size toggle buttons (small, medium
' and large) once, and sends all of their clicks to one shared handler.
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports PowerPanels.Core
Imports Lormetro.Client.Net2
Imports Lormetro.Core.Net2
Imports Rb = C1.Win.C1Ribbon

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents


    Private Sub PrepareSegAnalysisRibbonMenus()

        ' Any existing item means the buttons are already built, so a second call returns at once.
        ' This keeps the group from getting duplicate buttons and keeps the handler from being
        ' attached to the same click more than once.
        If Me.RGSegmentationAnalysisSettings.Items.Count > 0 Then Exit Sub

        RTBSegAnalysisNodeSizeSmall = New RibbonToggleButton
        RTBSegAnalysisNodeSizeMedium = New RibbonToggleButton
        RTBSegAnalysisNodeSizeLarge = New RibbonToggleButton


        ' The order of these Add calls sets the left-to-right order of the buttons in the group:
        ' small, then medium, then large.
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RTBSegAnalysisNodeSizeSmall)
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RTBSegAnalysisNodeSizeMedium)
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RTBSegAnalysisNodeSizeLarge)
        Me.RGSegmentationAnalysisSettings.Name = "RGSegmentationAnalysisSettings"
        Me.RGSegmentationAnalysisSettings.Text = ""

        RTBSegAnalysisNodeSizeSmall.Name = "RTBSegAnalysisNodeSizeSmall"
        Me.RTBSegAnalysisNodeSizeSmall.Text = ""

        RTBSegAnalysisNodeSizeMedium.Name = "RTBSegAnalysisNodeSizeMedium"
        Me.RTBSegAnalysisNodeSizeMedium.Text = ""

        RTBSegAnalysisNodeSizeLarge.Name = "RTBSegAnalysisNodeSizeLarge"
        Me.RTBSegAnalysisNodeSizeLarge.Text = ""

        ' All three buttons share one Click handler, which receives the clicked button as its
        ' sender.
        AddHandler RTBSegAnalysisNodeSizeSmall.Click, AddressOf OnSegAnalysisNodeSize
        AddHandler RTBSegAnalysisNodeSizeMedium.Click, AddressOf OnSegAnalysisNodeSize
        AddHandler RTBSegAnalysisNodeSizeLarge.Click, AddressOf OnSegAnalysisNodeSize


    End Sub

End Class
