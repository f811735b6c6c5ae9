' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.121.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Data
Imports Cydalio.BIAnalysis.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Chart
Imports PowerPanels.Repositories

Partial Public Class PowerPanels

    ''' <summary>
    ''' Creates each docked explorer once and adds it as a hidden page of ExplorerDockingTab,
    ''' passing this form to every constructor. The Is Nothing guards mean a repeat call adds no
    ''' duplicate pages. Every explorer except CubeObjectsExplorer is also given its host docking
    ''' tab through HostDockingTab, so that assignment must follow the explorer's creation.
    ''' </summary>
    Private Sub PrepareDockingTabPages()
#Enable Warning IDE1006 ' Naming Styles
        ' Layout is suspended across all the page additions and resumed once at the end, so the
        ' docking tab lays out once rather than once per page. An exception before ResumeLayout
        ' would leave layout suspended.
        Me.SuspendLayout()

        If Me.CubeObjectsExplorer Is Nothing Then
            Me.CubeObjectsExplorer = New CubeObjectsExplorer(Me)
            Me.CubeObjectsExplorer.CaptionText = "Cube Objects"
            Me.CubeObjectsExplorer.Text = "Cube Objects"
            ' CaptionText and Text are set separately and differ for some explorers, for example
            ' "Rank Trend Analysis" and "Rank Trend".
            Me.ExplorerDockingTab.TabPages.Add(Me.CubeObjectsExplorer)
            Me.CubeObjectsExplorer.Visible = False
        End If

        If Me.FilterExplorer Is Nothing Then
            Me.FilterExplorer = New FilterExplorer(Me)
            Me.FilterExplorer.CaptionText = "Filters"
            Me.FilterExplorer.Text = "Filters"
            Me.ExplorerDockingTab.TabPages.Add(Me.FilterExplorer)
            Me.FilterExplorer.HostDockingTab = Me.dockingTabFilters
            Me.FilterExplorer.Visible = False
        End If

        If Me.ConditionalExplorer Is Nothing Then
            Me.ConditionalExplorer = New ConditionalExplorer(Me)
            Me.ConditionalExplorer.CaptionText = "Conditional"
            Me.ConditionalExplorer.Text = "Conditional"
            Me.ExplorerDockingTab.TabPages.Add(Me.ConditionalExplorer)
            Me.ConditionalExplorer.HostDockingTab = Me.dockingTabConditional
            Me.ConditionalExplorer.Visible = False
        End If

        If Me.SegmentationExplorer Is Nothing Then
            Me.SegmentationExplorer = New SegmentationExplorer(Me)
            Me.SegmentationExplorer.CaptionText = "Segmentation"
            Me.SegmentationExplorer.Text = "Segmentation"
            Me.ExplorerDockingTab.TabPages.Add(Me.SegmentationExplorer)
            Me.SegmentationExplorer.HostDockingTab = Me.dockingTabSegmentation
            Me.SegmentationExplorer.Visible = False
        End If

        If Me.DistributionExplorer Is Nothing Then
            Me.DistributionExplorer = New DistributionExplorer(Me)
            Me.DistributionExplorer.CaptionText = "Distribution"
            Me.DistributionExplorer.Text = "Distribution"
            Me.ExplorerDockingTab.TabPages.Add(Me.DistributionExplorer)
            Me.DistributionExplorer.HostDockingTab = Me.dockingTabDistribution
            Me.DistributionExplorer.Visible = False
        End If

        If Me.CommentExplorer Is Nothing Then
            Me.CommentExplorer = New CommentExplorer(Me)
            Me.CommentExplorer.CaptionText = "Comments"
            Me.CommentExplorer.Text = "Comments"
            Me.ExplorerDockingTab.TabPages.Add(Me.CommentExplorer)
            Me.CommentExplorer.HostDockingTab = Me.dockingTabComments
            Me.CommentExplorer.Visible = False
        End If

        ' The 2D and 3D graph style explorers share the same CaptionText and Text. They differ
        ' only in their host, dockingTabGraphStyles against dockingTabGraph3DStyles.
        If Me.GraphStylesExplorer Is Nothing Then
            Me.GraphStylesExplorer = New GraphStylesExplorer(Me)
            Me.GraphStylesExplorer.CaptionText = "Graph Styles"
            Me.GraphStylesExplorer.Text = "Styles"
            Me.ExplorerDockingTab.TabPages.Add(Me.GraphStylesExplorer)
            Me.GraphStylesExplorer.HostDockingTab = Me.dockingTabGraphStyles
            Me.GraphStylesExplorer.Visible = False
        End If

        If Me.Graph3DStylesExplorer Is Nothing Then
            Me.Graph3DStylesExplorer = New Graph3DStylesExplorer(Me)
            Me.Graph3DStylesExplorer.CaptionText = "Graph Styles"
            Me.Graph3DStylesExplorer.Text = "Styles"
            Me.ExplorerDockingTab.TabPages.Add(Me.Graph3DStylesExplorer)
            Me.Graph3DStylesExplorer.HostDockingTab = Me.dockingTabGraph3DStyles
            Me.Graph3DStylesExplorer.Visible = False
        End If

        If Me.RankTrendExplorer Is Nothing Then
            Me.RankTrendExplorer = New RankTrendExplorer(Me)
            Me.RankTrendExplorer.CaptionText = "Rank Trend Analysis"
            Me.RankTrendExplorer.Text = "Rank Trend"
            Me.ExplorerDockingTab.TabPages.Add(Me.RankTrendExplorer)
            Me.RankTrendExplorer.HostDockingTab = Me.dockingTabRankTrend
            Me.RankTrendExplorer.Visible = False
        End If

        If Me.SnapshotExplorer Is Nothing Then
            Me.SnapshotExplorer = New SnapshotExplorer(Me)
            Me.SnapshotExplorer.CaptionText = "Snapshot"
            Me.SnapshotExplorer.Text = "Snapshot"
            Me.ExplorerDockingTab.TabPages.Add(Me.SnapshotExplorer)
            Me.SnapshotExplorer.HostDockingTab = Me.dockingTabSnapshot
            Me.SnapshotExplorer.Visible = False
        End If

        ' Only the filter and conditional host tabs are hidden here. The other host docking tabs
        ' keep whatever visibility they already had.
        Me.dockingTabConditional.Visible = False
        Me.dockingTabFilters.Visible = False

        Me.ResumeLayout()
    End Sub

    Private Sub PrepareToolTipImages()
#Enable Warning IDE1006 ' Naming Styles
        ' Clearing first keeps a single "CubeConnected" entry however often this runs. Index 35
        ' must exist in ImageList32, or the lookup throws.
        Me.RibbonControl.ToolTipSettings.Images.Clear()
        Me.RibbonControl.ToolTipSettings.Images.Add(New C1.Win.C1Ribbon.ImageEntry("CubeConnected", CType(Me.ImageList32.Images(35), System.Drawing.Image)))
    End Sub

    ''' <summary>
    ''' Fills the font size list, shows or hides the analysis menu items by license, and attaches
    ''' OnRibbonTabSelected to the eight ribbon tabs.
    ''' </summary>
    Private Sub PrepareRibbonMenus()
#Enable Warning IDE1006 ' Naming Styles
        ' Clearing first keeps the list free of duplicates if this runs again.
        Me.comboFontSize.Items.Clear()
        ' Each FontSizeEnum member name loses its FontSize_ prefix to become list text, so a
        ' member named FontSize_12 would be listed as 12. Replace removes that text anywhere in
        ' the name, not only at the start.
        For Each fontSize As FontSizeEnum In [Enum].GetValues(GetType(FontSizeEnum))
            Me.comboFontSize.Items.Add(Replace(fontSize.ToString, "FontSize_", ""))
        Next
        ' The default text is set directly, so it shows 8 even if no list entry carries that text.
        Me.comboFontSize.Text = "8"

        Me.miRadarCharts.Visible = False
        Me.lblRibbonStatus.Text = ""

        ' The distribution, rank trend and snapshot items show when LicenseType is numerically
        ' above 2. The segmentation items show only when LicenseType equals LicenseEnum.Premium
        ' exactly.
        Me.miEditDistributions.Visible = Me.LicenseType > 2
        Me.miViewSegmentations.Visible = Me.LicenseType = LicenseEnum.Premium
        Me.miEditSegmentations.Visible = Me.LicenseType = LicenseEnum.Premium
        Me.miHideSegmentations.Visible = Me.LicenseType = LicenseEnum.Premium
        Me.miViewDistributions.Visible = Me.LicenseType > 2
        Me.miHideDistributions.Visible = Me.LicenseType > 2
        Me.miEditRankTrends.Visible = Me.LicenseType > 2
        Me.miViewRankTrends.Visible = Me.LicenseType > 2
        Me.miHideRankTrends.Visible = Me.LicenseType > 2
        Me.miEditSnapshots.Visible = Me.LicenseType > 2
        Me.miViewSnapshots.Visible = Me.LicenseType > 2
        Me.miHideSnapshots.Visible = Me.LicenseType > 2

        ' Nothing guards these AddHandler calls, so each call of this method adds one more
        ' subscription per tab. OnRibbonTabSelected then runs that many times per change, so call
        ' this method once per form.
        AddHandler Me.tabHome.SelectedChanged, AddressOf OnRibbonTabSelected
        AddHandler Me.tabAnalysis.SelectedChanged, AddressOf OnRibbonTabSelected
        AddHandler Me.tabGraphs.SelectedChanged, AddressOf OnRibbonTabSelected
        AddHandler Me.tabLayout.SelectedChanged, AddressOf OnRibbonTabSelected
        AddHandler Me.tabData.SelectedChanged, AddressOf OnRibbonTabSelected
        AddHandler Me.tabView.SelectedChanged, AddressOf OnRibbonTabSelected
        AddHandler Me.tabTools.SelectedChanged, AddressOf OnRibbonTabSelected
        AddHandler Me.tabHelp.SelectedChanged, AddressOf OnRibbonTabSelected
    End Sub

End Class
