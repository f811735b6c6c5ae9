' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSegmentation.3.vb.

Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP

Partial Public Class PowerSegmentation

    ''' <summary>
    ''' Creates the dimensions report on the first read and keeps it in DimensionsReport; later
    ''' reads return the same object. Cube is read only at creation, so a later change to Cube does
    ''' not reach the cached report.
    ''' </summary>
    Public ReadOnly Property DimensionsSource As DimOlapReport
        Get
            If DimensionsReport Is Nothing Then
                DimensionsReport = New DimOlapReport(Cube, Win.OLAP.DimensionDisplayMode.DescriptionAndKey,
                        Win.OLAP.DimensionDisplayDepth.Levels, Win.OLAP.DimensionUsage.All)
                DimensionsReport.AreaLayout = DimensionAreaEnum.Tags
                ' Ties the report to the QPRSource pivot view.
                DimensionsReport.PivotView = Me.QPRSource
                DimensionsReport.Dock = DockStyle.Fill
            End If
            Return DimensionsReport
        End Get
    End Property

    ''' <summary>
    ''' Same lazy creation as DimensionsSource, but the report is limited to measures.
    ''' </summary>
    Public ReadOnly Property MeasureSource As DimOlapReport
        Get
            If MeasureReport Is Nothing Then
                MeasureReport = New DimOlapReport(Cube, Win.OLAP.DimensionDisplayMode.MeasuresOnly,
                        Win.OLAP.DimensionDisplayDepth.Levels, Win.OLAP.DimensionUsage.All)
                MeasureReport.AreaLayout = DimensionAreaEnum.Tags
                MeasureReport.PivotView = Me.QPRSource
                MeasureReport.Dock = DockStyle.Fill
            End If
            Return MeasureReport
        End Get
    End Property

    ''' <summary>
    ''' Same lazy creation again, limited to named sets.
    ''' </summary>
    Public ReadOnly Property NamedSetSource As DimOlapReport
        Get
            If NamedSetReport Is Nothing Then
                NamedSetReport = New DimOlapReport(Cube, Win.OLAP.DimensionDisplayMode.NamedSetsOnly,
                        Win.OLAP.DimensionDisplayDepth.Levels, Win.OLAP.DimensionUsage.All)
                NamedSetReport.AreaLayout = DimensionAreaEnum.Tags
                NamedSetReport.PivotView = Me.QPRSource
                NamedSetReport.Dock = DockStyle.Fill
            End If
            Return NamedSetReport

        End Get
    End Property

    ''' <summary>
    ''' Returns True when PivotGrid is set, otherwise when ReportPaintPictureBox is set. It returns
    ''' False only when both are Nothing.
    ''' </summary>
    Private Function IsSegmentationControl() As Boolean
        Dim LastControl As Boolean
        LastControl = Not Me.PivotGrid Is Nothing
        If LastControl Then
            Return True
        End If
        LastControl = Not Me.ReportPaintPictureBox Is Nothing
        If LastControl Then
            Return True
        End If
        Return False
    End Function

End Class
