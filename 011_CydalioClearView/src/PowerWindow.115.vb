' Explorer panels are exposed as read-only properties of the main ribbon window, and each one is
' backed by the left docking tab control. Every getter follows the same path. When the control has
' no selected tab, it adds a new explorer page built around mvarCaller and captions it through
' SelectedTab. It then returns whatever page is selected. Pages are created lazily on that
' empty-selection path only, so no getter adds a page while any tab is selected.
Imports Cydalio.Win.OLAP
Imports System.ComponentModel
Imports Cydalio.Win.Connection
Imports C1.Win.C1Ribbon
Imports Lormetro.Client
Imports Cydalio.Olap
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports PowerMiddleware
Imports Cydalio.Repositories
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Reflection.Assembly


Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents, IPivotGraphEvents
    Implements ISmartPanel, IExplorers, ILicense
    Implements IExecuteDocuments, ICurrentObjects
    Implements IImageList, ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema

#Region " Explorer "

    Public ReadOnly Property SegmentationExplorer() As SegmentationExplorer Implements IExplorers.SegmentationExplorer
        Get
            ' Captioning through SelectedTab right after Add relies on the added page becoming the
            ' selection when nothing was selected before.
            If DockingTabLeft.SelectedTab Is Nothing Then
                DockingTabLeft.TabPages.Add(New SegmentationExplorer(mvarCaller))
                DockingTabLeft.SelectedTab.Text = "Segmentation"
            End If
            ' The selected page is returned as a SegmentationExplorer, so the conversion holds
            ' only while the selected page is of that type.
            Return DockingTabLeft.SelectedTab
        End Get
    End Property

    Public ReadOnly Property DistributionExplorer() As DistributionExplorer Implements IExplorers.DistributionExplorer
        Get
            ' This follows the same lazy-creation rule as SegmentationExplorer, with the caption
            ' "Distribution".
            If DockingTabLeft.SelectedTab Is Nothing Then
                DockingTabLeft.TabPages.Add(New DistributionExplorer(mvarCaller))
                DockingTabLeft.SelectedTab.Text = "Distribution"
            End If
            Return DockingTabLeft.SelectedTab
        End Get
    End Property


    Public ReadOnly Property Graph3DStylesExplorer() As Graph3DStylesExplorer
        Get
            ' This property is not part of IExplorers, but it still creates its page only when no
            ' tab is selected.
            If DockingTabLeft.SelectedTab Is Nothing Then
                DockingTabLeft.TabPages.Add(New Graph3DStylesExplorer(mvarCaller))
                DockingTabLeft.SelectedTab.Text = "Graph Styles"
            End If
            Return DockingTabLeft.SelectedTab
        End Get
    End Property

    Public ReadOnly Property RankTrendExplorer() As RankTrendExplorer
        Get
            If DockingTabLeft.SelectedTab Is Nothing Then
                DockingTabLeft.TabPages.Add(New RankTrendExplorer(mvarCaller))
                DockingTabLeft.SelectedTab.Text = "Rank Trend Analysis"
            End If
            Return DockingTabLeft.SelectedTab
        End Get
    End Property

    Public ReadOnly Property SnapshotExplorer() As SnapshotExplorer

        Get
            ' When a tab is already selected, no Snapshot page is added and the existing selection
            ' is returned.
            If DockingTabLeft.SelectedTab Is Nothing Then
                DockingTabLeft.TabPages.Add(New SnapshotExplorer(mvarCaller))
                DockingTabLeft.SelectedTab.Text = "Snapshot"
            End If
            Return DockingTabLeft.SelectedTab
        End Get
    End Property

#End Region

End Class
