Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Solutions.ClearView
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents


    Private WithEvents mvarCubeObjectsExplorer As CubeObjectsExplorer
    Private WithEvents mvarFilterExplorer As FilterExplorer
    Private WithEvents mvarConditionalExplorer As ConditionalExplorer
    Private WithEvents mvarSegmentationExplorer As SegmentationExplorer
    Private WithEvents mvarDistributionExplorer As DistributionExplorer
    Private WithEvents mvarCommentExplorer As CommentExplorer
    Private WithEvents mvarGraph2DStylesExplorer As GraphStylesExplorer
    Private WithEvents mvarGraph3DStylesExplorer As Graph3DStylesExplorer
    Private WithEvents mvarRankTrendExplorer As RankTrendExplorer
    Private WithEvents mvarSnapshotExplorer As SnapshotExplorer
    Private WithEvents DCStartPage As DockStartPage

    Private WithEvents mvarImageList32 As ImageList
    Private WithEvents mvarImageList16 As ImageList
    Private WithEvents mvarImageList24 As ImageList

End Class
