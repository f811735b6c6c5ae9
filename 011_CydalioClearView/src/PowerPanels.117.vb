' Builds the form's right-hand explorer panels on demand. Each property creates its explorer once,
' passing the form to the constructor, and gives it a Name and a Text. It then adds the panel to
' DockingTabRight and hides it; every explorer except the cube objects one also gets one of the
' form's 16x16 tab images. Each instance is kept in its mvar backing field, so later reads return
' the same panel. The order of DockingTabRight.Controls therefore follows the order in which the
' properties are first read, and callers receive a hidden panel whose Visible they must set
' themselves.
Imports C1.Win.C1Ribbon

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents,
    IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents


#Region "Object Explorer"

    ''' <summary>
    ''' The explorers' tab images: blank placeholders, the art is not shipped.
    ''' </summary>
    Private ReadOnly FilterImage As Image = New Bitmap(16, 16), ConditionalImage As Image = New Bitmap(16, 16),
        SegmentationImage As Image = New Bitmap(16, 16), DistributionImage As Image = New Bitmap(16, 16),
        CommentImage As Image = New Bitmap(16, 16), Graph2DStylesImage As Image = New Bitmap(16, 16),
        Graph3DStylesImage As Image = New Bitmap(16, 16), RankTrendImage As Image = New Bitmap(16, 16),
        SnapshotImage As Image = New Bitmap(16, 16)


    ''' <summary>
    ''' Unlike every other explorer here, this one is never assigned an Image. It is one of five
    ''' properties in this region that implement IExplorers members.
    ''' </summary>
    ReadOnly Property CubeObjectsExplorer As CubeObjectsExplorer Implements IExplorers.CubeObjectsExplorer
        Get
            ' The explorer is created on first read and cached in mvarCubeObjectsExplorer. Later reads
            ' return that same instance and never add it to DockingTabRight again.
            If mvarCubeObjectsExplorer Is Nothing Then
                mvarCubeObjectsExplorer = New CubeObjectsExplorer(Me)
                mvarCubeObjectsExplorer.Name = "Cube Objects"
                mvarCubeObjectsExplorer.Text = "Cube Objects"
                ' Adding to DockingTabRight.Controls appends the panel, so its place in the
                ' collection depends on when this property is first read relative to the other
                ' explorers.
                DockingTabRight.Controls.Add(mvarCubeObjectsExplorer)
                ' Hiding comes after the Add, so the panel is already in the collection but stays
                ' out of view until a caller sets Visible to True.
                mvarCubeObjectsExplorer.Visible = False
            End If

            Return mvarCubeObjectsExplorer
        End Get
    End Property

    ReadOnly Property FilterExplorer As FilterExplorer Implements IExplorers.FilterExplorer
        Get
            ' This follows the same pattern as CubeObjectsExplorer: one instance per form, added
            ' hidden to DockingTabRight on first read.
            If mvarFilterExplorer Is Nothing Then
                mvarFilterExplorer = New FilterExplorer(Me)
                mvarFilterExplorer.Name = "Filters"
                mvarFilterExplorer.Text = "Filters"
                DockingTabRight.Controls.Add(mvarFilterExplorer)
                ' Image is assigned only inside the creation branch, after the Add; later reads
                ' never touch it again.
                mvarFilterExplorer.Image = Me.FilterImage
                mvarFilterExplorer.Visible = False
            End If

            Return mvarFilterExplorer

        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern as the properties above; the parentheses around the Nothing test change
    ''' nothing.
    ''' </summary>
    ReadOnly Property ConditionalExplorer As ConditionalExplorer Implements IExplorers.ConditionalExplorer
        Get
            If (mvarConditionalExplorer Is Nothing) Then
                mvarConditionalExplorer = New ConditionalExplorer(Me)
                mvarConditionalExplorer.Name = "Conditional"
                mvarConditionalExplorer.Text = "Conditional"
                DockingTabRight.Controls.Add(mvarConditionalExplorer)
                mvarConditionalExplorer.Image = Me.ConditionalImage
                mvarConditionalExplorer.Visible = False
            End If

            Return mvarConditionalExplorer
        End Get
    End Property

    ''' <summary>
    ''' Created only when first read, so a form whose code never reads this property never adds a
    ''' Segmentation panel to DockingTabRight.
    ''' </summary>
    ReadOnly Property SegmentationExplorer As SegmentationExplorer Implements IExplorers.SegmentationExplorer
        Get
            If mvarSegmentationExplorer Is Nothing Then
                mvarSegmentationExplorer = New SegmentationExplorer(Me)
                mvarSegmentationExplorer.Name = "Segmentation"
                mvarSegmentationExplorer.Text = "Segmentation"
                DockingTabRight.Controls.Add(mvarSegmentationExplorer)
                mvarSegmentationExplorer.Image = Me.SegmentationImage
                mvarSegmentationExplorer.Visible = False
            End If

            Return mvarSegmentationExplorer
        End Get
    End Property


    ''' <summary>
    ''' Last of the five properties here with an Implements clause for IExplorers; the properties
    ''' below are reachable only through the PowerPanels type itself.
    ''' </summary>
    ReadOnly Property DistributionExplorer As DistributionExplorer Implements IExplorers.DistributionExplorer
        Get
            If mvarDistributionExplorer Is Nothing Then
                mvarDistributionExplorer = New DistributionExplorer(Me)
                mvarDistributionExplorer.Name = "Distribution"
                mvarDistributionExplorer.Text = "Distribution"
                DockingTabRight.Controls.Add(mvarDistributionExplorer)
                mvarDistributionExplorer.Image = Me.DistributionImage
                mvarDistributionExplorer.Visible = False
            End If

            Return mvarDistributionExplorer
        End Get
    End Property

    ''' <summary>
    ''' Has no Implements clause, so code holding only an IExplorers reference cannot reach this
    ''' explorer through that interface.
    ''' </summary>
    ReadOnly Property CommentExplorer As CommentExplorer
        Get
            If mvarCommentExplorer Is Nothing Then
                mvarCommentExplorer = New CommentExplorer(Me)
                mvarCommentExplorer.Name = "Comments"
                mvarCommentExplorer.Text = "Comments"
                DockingTabRight.Controls.Add(mvarCommentExplorer)
                mvarCommentExplorer.Image = Me.CommentImage
                mvarCommentExplorer.Visible = False
            End If

            Return mvarCommentExplorer
        End Get
    End Property

    ''' <summary>
    ''' Name "Graph Styles" and Text "Styles" differ. Name is what a keyed lookup in Controls
    ''' matches, so changing the display Text does not affect such lookups.
    ''' </summary>
    ReadOnly Property Graph2DStylesExplorer As GraphStylesExplorer
        Get
            If mvarGraph2DStylesExplorer Is Nothing Then
                mvarGraph2DStylesExplorer = New GraphStylesExplorer(Me)
                mvarGraph2DStylesExplorer.Name = "Graph Styles"
                mvarGraph2DStylesExplorer.Text = "Styles"
                DockingTabRight.Controls.Add(mvarGraph2DStylesExplorer)
                mvarGraph2DStylesExplorer.Image = Me.Graph2DStylesImage
                mvarGraph2DStylesExplorer.Visible = False
            End If

            Return mvarGraph2DStylesExplorer
        End Get
    End Property

    ''' <summary>
    ''' Uses its own backing field and type, separate from the 2D styles explorer, so reading both
    ''' properties adds two distinct panels that share the same Name and Text.
    ''' </summary>
    ReadOnly Property Graph3DStylesExplorer As Graph3DStylesExplorer
        Get
            If mvarGraph3DStylesExplorer Is Nothing Then
                mvarGraph3DStylesExplorer = New Graph3DStylesExplorer(Me)
                ' This Name is the same as the 2D styles explorer's. A lookup by key in
                ' DockingTabRight.Controls returns whichever of the two was added first.
                mvarGraph3DStylesExplorer.Name = "Graph Styles"
                mvarGraph3DStylesExplorer.Text = "Styles"
                DockingTabRight.Controls.Add(mvarGraph3DStylesExplorer)
                mvarGraph3DStylesExplorer.Image = Me.Graph3DStylesImage
                mvarGraph3DStylesExplorer.Visible = False
            End If

            Return mvarGraph3DStylesExplorer
        End Get
    End Property

    ''' <summary>
    ''' Name "Rank Trend Analysis" is the key, while the shorter "Rank Trend" is the Text. Code that
    ''' finds this panel by key in DockingTabRight.Controls must use the long form.
    ''' </summary>
    ReadOnly Property RankTrendExplorer As RankTrendExplorer
        Get
            If mvarRankTrendExplorer Is Nothing Then
                mvarRankTrendExplorer = New RankTrendExplorer(Me)
                mvarRankTrendExplorer.Name = "Rank Trend Analysis"
                mvarRankTrendExplorer.Text = "Rank Trend"
                DockingTabRight.Controls.Add(mvarRankTrendExplorer)
                mvarRankTrendExplorer.Image = Me.RankTrendImage
                mvarRankTrendExplorer.Visible = False
            End If

            Return mvarRankTrendExplorer
        End Get
    End Property

    ''' <summary>
    ''' Like the others it stays hidden after creation. Because it is added on first read, it lands
    ''' after every explorer whose property was read before it.
    ''' </summary>
    ReadOnly Property SnapshotExplorer As SnapshotExplorer
        Get
            If mvarSnapshotExplorer Is Nothing Then
                mvarSnapshotExplorer = New SnapshotExplorer(Me)
                mvarSnapshotExplorer.Name = "Snapshot"
                mvarSnapshotExplorer.Text = "Snapshot"
                DockingTabRight.Controls.Add(mvarSnapshotExplorer)
                mvarSnapshotExplorer.Image = Me.SnapshotImage
                mvarSnapshotExplorer.Visible = False
            End If

            Return mvarSnapshotExplorer
        End Get
    End Property

#End Region

End Class
