' Ribbon form that serves as the receiver for pivot, SQL, segmentation, graph and other table
' events and exposes status-bar, explorer, license and localization services. This part holds the
' explorer panels as WithEvents fields and exposes the calling panel through a read-only property.
Imports C1.Win.C1Ribbon
Imports PowerPanels.Repositories
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.Common
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports C1.Win.C1FlexGrid

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema

#Region "Ribbon Controls"

#End Region

#Region "Workspace Explorers"

#End Region

#Region "Explorers Management"

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new instance moves any Handles-bound
    ''' handlers from the old object to the new one, and a field left at Nothing raises no events.
    ''' </summary>
    Private WithEvents mvarCubeObjectsExplorer As CubeObjectsExplorer
    Private WithEvents mvarFilterExplorer As FilterExplorer
    Private WithEvents mvarConditionalExplorer As ConditionalExplorer
    Private WithEvents mvarSegmentationExplorer As SegmentationExplorer
    Private WithEvents mvarDistributionExplorer As DistributionExplorer
    ''' <summary>
    ''' 2D and 3D graph styles use separate explorer types, so each needs its own field and
    ''' handlers.
    ''' </summary>
    Private WithEvents mvarGraph2DStylesExplorer As GraphStylesExplorer
    Private WithEvents mvarGraph3DStylesExplorer As Graph3DStylesExplorer
    Private WithEvents mvarRankTrendExplorer As RankTrendExplorer
    Private WithEvents mvarSnapshotExplorer As SnapshotExplorer
#End Region

    ''' <summary>
    ''' Returns the panel given to the constructor.
    ''' </summary>
    Public ReadOnly Property Caller As IPowerPanel
        Get
            ' Hands back the stored reference as is, with no check for Nothing.
            Return Me.mvarCaller
        End Get
    End Property

End Class
