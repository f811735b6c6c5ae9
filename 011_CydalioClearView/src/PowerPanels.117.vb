Imports C1.Win.C1Ribbon

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents,
    IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents


#Region "Object Explorer"

    Private Sub ObjectExplorer_SelectedPanelChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' Select Case True runs only the first case whose test is true. A selected panel that is
        ' none of these three leaves the collapsed-bar caption as it was.
        Select Case True
            Case DBObjectExplorer.SelectedPanel Is ObjectExplorerPanel
                ' Each branch reloads only the collapsed-bar caption, so it names the panel that
                ' is now selected.
                DBObjectExplorer.Strings.Load(New String() {"NavBarCollapsedBarText:" & My.Resources.ObjectExplorerText})
            Case DBObjectExplorer.SelectedPanel Is SourceDataPanel
                DBObjectExplorer.Strings.Load(New String() {"NavBarCollapsedBarText:" & My.Resources.SourceDataText})
            Case DBObjectExplorer.SelectedPanel Is StylesPanel
                DBObjectExplorer.Strings.Load(New String() {"NavBarCollapsedBarText:" & My.Resources.StylesText})
        End Select

    End Sub

    ReadOnly Property CubeObjectsExplorer As CubeObjectsExplorer Implements IExplorers.CubeObjectsExplorer
        Get
            ' The explorer is created on first read and cached in _objectExplorer. Later reads
            ' return that same instance and never add it to ExplorerContainer again.
            If _objectExplorer Is Nothing Then
                _objectExplorer = New CubeObjectsExplorer(Me)
                ' Unlike the other explorers here, this one is given no Image.
                _objectExplorer.Name = "Cube Objects"
                _objectExplorer.Text = "Cube Objects"
                ExplorerContainer.Controls.Add(_objectExplorer)
                ' It is added hidden, so reading the property never changes what the user sees.
                ' Showing it is left to the caller.
                _objectExplorer.Visible = False
            End If

            Return _objectExplorer
        End Get
    End Property

    ReadOnly Property FilterExplorer As FilterExplorer Implements IExplorers.FilterExplorer
        Get
            ' This follows the same pattern as CubeObjectsExplorer: one instance per form, added
            ' hidden to ExplorerContainer on first read.
            If _filterExplorer Is Nothing Then
                _filterExplorer = New FilterExplorer(Me)
                _filterExplorer.Name = "Filters"
                _filterExplorer.Text = "Filters"
                ExplorerContainer.Controls.Add(_filterExplorer)
                _filterExplorer.Image = Me.FilterImage
                _filterExplorer.Visible = False
            End If

            Return _filterExplorer

        End Get
    End Property

    ReadOnly Property ConditionalExplorer As ConditionalExplorer Implements IExplorers.ConditionalExplorer
        Get
            If (_conditionalExplorer Is Nothing) Then
                _conditionalExplorer = New ConditionalExplorer(Me)
                _conditionalExplorer.Name = "Conditional"
                _conditionalExplorer.Text = "Conditional"
                ExplorerContainer.Controls.Add(_conditionalExplorer)
                _conditionalExplorer.Image = Me.ConditionalImage
                _conditionalExplorer.Visible = False
            End If

            Return _conditionalExplorer
        End Get
    End Property

    ReadOnly Property SegmentationExplorer As SegmentationExplorer Implements IExplorers.SegmentationExplorer
        Get
            If _segmentationExplorer Is Nothing Then
                _segmentationExplorer = New SegmentationExplorer(Me)
                _segmentationExplorer.Name = "Segmentation"
                _segmentationExplorer.Text = "Segmentation"
                ExplorerContainer.Controls.Add(_segmentationExplorer)
                _segmentationExplorer.Image = Me.SegmentationImage
                _segmentationExplorer.Visible = False
            End If

            Return _segmentationExplorer
        End Get
    End Property


    ReadOnly Property DistributionExplorer As DistributionExplorer Implements IExplorers.DistributionExplorer
        Get
            If _distributionExplorer Is Nothing Then
                _distributionExplorer = New DistributionExplorer(Me)
                _distributionExplorer.Name = "Distribution"
                _distributionExplorer.Text = "Distribution"
                ExplorerContainer.Controls.Add(_distributionExplorer)
                _distributionExplorer.Image = Me.DistributionImage
                _distributionExplorer.Visible = False
            End If

            Return _distributionExplorer
        End Get
    End Property

    ''' <summary>
    ''' Unlike the five explorers above, this one is not exposed through IExplorers, and neither are
    ''' the explorers below it.
    ''' </summary>
    ReadOnly Property CommentExplorer As CommentExplorer
        Get
            If _commentExplorer Is Nothing Then
                _commentExplorer = New CommentExplorer(Me)
                _commentExplorer.Name = "Comments"
                _commentExplorer.Text = "Comments"
                ExplorerContainer.Controls.Add(_commentExplorer)
                _commentExplorer.Image = Me.CommentImage
                _commentExplorer.Visible = False
            End If

            Return _commentExplorer
        End Get
    End Property

    ReadOnly Property Graph2DStylesExplorer As GraphStylesExplorer
        Get
            If _graphStylesExplorer Is Nothing Then
                _graphStylesExplorer = New GraphStylesExplorer(Me)
                _graphStylesExplorer.Name = "Graph Styles"
                ' The 3D styles explorer shares this Text, so both show the caption "Styles".
                _graphStylesExplorer.Text = "Styles"
                ExplorerContainer.Controls.Add(_graphStylesExplorer)
                _graphStylesExplorer.Image = Me.Graph2DStylesImage
                _graphStylesExplorer.Visible = False
            End If

            Return _graphStylesExplorer
        End Get
    End Property

    ReadOnly Property Graph3DStylesExplorer As Graph3DStylesExplorer
        Get
            If _graph3DStylesExplorer Is Nothing Then
                _graph3DStylesExplorer = New Graph3DStylesExplorer(Me)
                ' This Name is the same as the 2D styles explorer's. A lookup by key in
                ' ExplorerContainer.Controls returns whichever of the two was added first.
                _graph3DStylesExplorer.Name = "Graph Styles"
                _graph3DStylesExplorer.Text = "Styles"
                ExplorerContainer.Controls.Add(_graph3DStylesExplorer)
                _graph3DStylesExplorer.Image = Me.Graph3DStylesImage
                _graph3DStylesExplorer.Visible = False
            End If

            Return _graph3DStylesExplorer
        End Get
    End Property

    ReadOnly Property RankTrendExplorer As RankTrendExplorer
        Get
            If _rankTrendExplorer Is Nothing Then
                _rankTrendExplorer = New RankTrendExplorer(Me)
                _rankTrendExplorer.Name = "Rank Trend Analysis"
                _rankTrendExplorer.Text = "Rank Trend"
                ExplorerContainer.Controls.Add(_rankTrendExplorer)
                _rankTrendExplorer.Image = Me.RankTrendImage
                _rankTrendExplorer.Visible = False
            End If

            Return _rankTrendExplorer
        End Get
    End Property

    ReadOnly Property SnapshotExplorer As SnapshotExplorer
        Get
            If _snapshotExplorer Is Nothing Then
                _snapshotExplorer = New SnapshotExplorer(Me)
                _snapshotExplorer.Name = "Snapshot"
                _snapshotExplorer.Text = "Snapshot"
                ExplorerContainer.Controls.Add(_snapshotExplorer)
                _snapshotExplorer.Image = Me.SnapshotImage
                _snapshotExplorer.Visible = False
            End If

            Return _snapshotExplorer
        End Get
    End Property

#End Region

End Class
