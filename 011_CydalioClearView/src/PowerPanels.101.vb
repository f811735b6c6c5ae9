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

        ' Runs only once: the controls below exist only after the first call, and a second pass
        ' would add duplicate items and attach every handler again, so each click would fire it
        ' twice. Only the settings group is checked.
        If Me.RGSegmentationAnalysisSettings.Items.Count > 0 Then Exit Sub

        RTBSegAnalysisNodeSizeSmall = New RibbonToggleButton
        RTBSegAnalysisNodeSizeMedium = New RibbonToggleButton
        RTBSegAnalysisNodeSizeLarge = New RibbonToggleButton

        RBSegAnalysisMaxNodes = New RibbonNumericBox
        RBSegAnalysisMaxMembers = New RibbonNumericBox

        RBSegAnalysisInDashboardDefault = New RibbonButton
        RBSegAnalysisInDashboardMembers = New RibbonButton
        RBSegAnalysisInDashboardContribution = New RibbonButton

        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RTBSegAnalysisNodeSizeSmall)
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RTBSegAnalysisNodeSizeMedium)
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RTBSegAnalysisNodeSizeLarge)
        Me.RGSegmentationAnalysisSettings.Items.Add(New RibbonSeparator)
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RBSegAnalysisMaxNodes)
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RBSegAnalysisMaxMembers)
        Me.RGSegmentationAnalysisSettings.Name = "RGSegmentationAnalysisSettings"
        Me.RGSegmentationAnalysisSettings.Text = ""

        RTBSegAnalysisNodeSizeSmall.Name = "RTBSegAnalysisNodeSizeSmall"
        Me.RTBSegAnalysisNodeSizeSmall.Text = ""

        RTBSegAnalysisNodeSizeMedium.Name = "RTBSegAnalysisNodeSizeMedium"
        Me.RTBSegAnalysisNodeSizeMedium.Text = ""

        RTBSegAnalysisNodeSizeLarge.Name = "RTBSegAnalysisNodeSizeLarge"
        Me.RTBSegAnalysisNodeSizeLarge.Text = ""

        Me.RBSegAnalysisMaxNodes.Label = "Max Nodes    "
        Me.RBSegAnalysisMaxNodes.Value = 6
        ' The control's Name differs from the field name, so any lookup by name must use this
        ' string.
        RBSegAnalysisMaxNodes.Name = "RBSegmentationMaxNodes"

        Me.RBSegAnalysisMaxMembers.Label = ""
        ' Maximum is set before Value so that 100 is checked against the new range.
        Me.RBSegAnalysisMaxMembers.Maximum = 10000
        Me.RBSegAnalysisMaxMembers.Value = 100
        RBSegAnalysisMaxMembers.Name = "RBSegmentationmaxMembers"

        Me.RGSegmentationAnalysisConnectTo.Name = "RGSegmentationAnalysisConnectTo"
        Me.RGSegmentationAnalysisConnectTo.Text = "Connect to"
        Me.RGSegmentationAnalysisConnectTo.Items.Add(Me.RBSegAnalysisInDashboardDefault)
        Me.RGSegmentationAnalysisConnectTo.Items.Add(Me.RBSegAnalysisInDashboardMembers)
        Me.RGSegmentationAnalysisConnectTo.Items.Add(Me.RBSegAnalysisInDashboardContribution)

        RBSegAnalysisInDashboardDefault.Name = "RBSEGConnectToDashboardDefault"
        Me.RBSegAnalysisInDashboardDefault.Text = ""
        ' Images 8, 9 and 10 are taken by position, so ImageList must hold at least 11 images in
        ' this order.
        Me.RBSegAnalysisInDashboardDefault.SmallImage = Me.ImageList16.Images(8)

        RBSegAnalysisInDashboardMembers.Name = "RBSEGConnectToDashboardMembers"
        Me.RBSegAnalysisInDashboardMembers.Text = ""
        Me.RBSegAnalysisInDashboardMembers.SmallImage = Me.ImageList16.Images(9)

        RBSegAnalysisInDashboardContribution.Name = "RBSEGConnectToDashboardContribution"
        Me.RBSegAnalysisInDashboardContribution.Text = ""
        Me.RBSegAnalysisInDashboardContribution.SmallImage = Me.ImageList16.Images(10)

        ' All three buttons share one handler, which receives the clicked button as sender; the
        ' Name set above is what sets each apart.
        AddHandler RBSegAnalysisInDashboardDefault.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSegAnalysisInDashboardMembers.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSegAnalysisInDashboardContribution.Click, AddressOf RTBSegmentConnectTo

        ' The three size toggles also share one handler.
        AddHandler RTBSegAnalysisNodeSizeSmall.Click, AddressOf OnSegAnalysisNodeSize
        AddHandler RTBSegAnalysisNodeSizeMedium.Click, AddressOf OnSegAnalysisNodeSize
        AddHandler RTBSegAnalysisNodeSizeLarge.Click, AddressOf OnSegAnalysisNodeSize

        ' Both boxes share one handler, which receives the changed box as sender. Values are set
        ' above before this, so the starting values 6 and 100 do not raise it.
        AddHandler RBSegAnalysisMaxNodes.ValueChanged, AddressOf OnSegmentationMaxValueChanged
        AddHandler RBSegAnalysisMaxMembers.ValueChanged, AddressOf OnSegmentationMaxValueChanged

    End Sub

End Class
