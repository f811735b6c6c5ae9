' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.116.vb.

Imports System.IO.Path
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports C1.C1Report
Imports Cydalio.Common
Imports Cydalio.Common.Conversion
Imports Cydalio.Common.Utility
Imports Cydalio.DBServer
Imports Cydalio.Win
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.AxisCaption
Imports Cydalio.Win.Controls.Branding
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Primitives
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data.Segmentation
Imports Cydalio.Olap.SSAS
Imports Cydalio.BIAnalysis
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports Cydalio.OLAP.Config
Imports System.Data.OleDb

Partial Public Class PowerWindow

    ''' <summary>
    ''' Creates each explorer tool window once, adding it with AddToolWindow and setting its dock
    ''' caption. An explorer that already exists is skipped, so repeated calls add only what is
    ''' still missing.
    ''' </summary>
    Private Sub PrepareDockingTabPages()

        ' Without a DockManager, nothing is created and the tab layouts are left untouched.
        If DockManager Is Nothing Then
            Return
        End If

        ' Layout of the fill and right tabs is suspended while windows are added, and resumed once
        ' all of them are added.
        DockingTabFill.LayoutSuspeded = True

        DockingTabRight.LayoutSuspeded = True

        ' RightPanel is never assigned, so every AddToolWindow call receives False.
        Dim RightPanel As Boolean

        If mvarGraph3DStylesExplorer Is Nothing Then
            mvarGraph3DStylesExplorer = New Graph3DStylesExplorer(Me)
            With mvarGraph3DStylesExplorer
                AddToolWindow(mvarGraph3DStylesExplorer, RightPanel)
                DockManager.Content(.DockingControl).Text = "Graph Styles"
            End With
        End If
        If mvarRankTrendExplorer Is Nothing Then
            mvarRankTrendExplorer = New RankTrendExplorer(Me)
            With mvarRankTrendExplorer
                AddToolWindow(mvarRankTrendExplorer, RightPanel)
                DockManager.Content(.DockingControl).Text = "Rank Trend Analysis"
            End With
        End If
        ' The cube objects explorer needs BIData. If BIData is Nothing now, a later call once it
        ' exists adds the explorer.
        If BIData IsNot Nothing AndAlso mvarCubeObjectsExplorer Is Nothing Then
            mvarCubeObjectsExplorer = New CubeObjectsExplorer(Me)
            With mvarCubeObjectsExplorer
                AddToolWindow(mvarCubeObjectsExplorer, RightPanel)
                DockManager.Content(.DockingControl).Text = "Cube Objects"
            End With
        End If

        If mvarSegmentationExplorer Is Nothing Then
            mvarSegmentationExplorer = New SegmentationExplorer(Me)
            With mvarSegmentationExplorer
                AddToolWindow(mvarSegmentationExplorer, RightPanel)
                DockManager.Content(.DockingControl).Text = "Segmentation"
            End With
        End If

        If mvarConditionalExplorer Is Nothing Then
            mvarConditionalExplorer = New ConditionalExplorer(Me)
            With mvarConditionalExplorer
                AddToolWindow(mvarConditionalExplorer, RightPanel)
                DockManager.Content(.DockingControl).Text = "Conditional"
            End With
        End If
        If mvarStyleExplorer Is Nothing Then
            mvarStyleExplorer = New StyleExplorer(Me)
            With mvarStyleExplorer
                AddToolWindow(mvarStyleExplorer, RightPanel)
                DockManager.Content(.DockingControl).Text = "Styles"
            End With
        End If
        If mvarSnapshotExplorer Is Nothing Then
            mvarSnapshotExplorer = New SnapshotExplorer(Me)
            With mvarSnapshotExplorer
                AddToolWindow(mvarSnapshotExplorer, RightPanel)
                DockManager.Content(.DockingControl).Text = "Snapshot"
            End With
        End If
        If mvarFilterExplorer Is Nothing Then
            mvarFilterExplorer = New FilterExplorer(Me)
            With mvarFilterExplorer
                AddToolWindow(mvarFilterExplorer, RightPanel)
                DockManager.Content(.DockingControl).Text = "Filters"
            End With
        End If
        If mvarDistributionExplorer Is Nothing Then
            mvarDistributionExplorer = New DistributionExplorer(Me)
            With mvarDistributionExplorer
                AddToolWindow(mvarDistributionExplorer, RightPanel)
                DockManager.Content(.DockingControl).Text = "Distribution"
            End With

        End If

        DockingTabFill.LayoutSuspeded = False

        DockingTabRight.LayoutSuspeded = False

        ' Both split buttons are reset to no selection, using index -1.
        LeftSplitButton.SelectedIndex = -1

        RightSplitButton.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Hides the nine explorer ribbon tabs. The filter and conditional tabs use Hide; the rest have
    ''' Visible set to False.
    ''' </summary>
    Friend Sub HideAllDockingContents()

        FiltersRibbonTab.Hide()
        ConditionalRibbonTab.Hide()
        DistributionRibbonTab.Visible = False
        SegmentationRibbonTab.Visible = False
        Graph3DStylesRibbonTab.Visible = False
        RankTrendRibbonTab.Visible = False
        GraphStylesRibbonTab.Visible = False
        SnapshotRibbonTab.Visible = False
        CubeObjectsRibbonTab.Visible = False

    End Sub

End Class
