' Shows segmentation analysis charts by passing data to one of two graph helpers that share the
' same GraphControl. Each helper is created on first use. Each PrepareGraph overload first empties
' the series of chart groups 0 and 1. It then sends the data and summary to the segments helper
' for cell data, or to the Pareto helper for a level.
Imports C1.Win.C1Chart
Public Class SegementationAnalysisGraphExplorer

#Region "Property Functions"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ClearGraph()
    End Sub
    Private mvarParetoGraph As Cydalio.BIAnalysis.Segmentation.SegmentationGraphPareto
    Public ReadOnly Property ParetoGraph() As Cydalio.BIAnalysis.Segmentation.SegmentationGraphPareto
        Get
            ' The helper is built once and then reused, so it stays tied to the GraphControl that
            ' existed at first access.
            If mvarParetoGraph Is Nothing Then _
                mvarParetoGraph = New Cydalio.BIAnalysis.Segmentation.SegmentationGraphPareto(Me.GraphControl)
            Return mvarParetoGraph
        End Get
    End Property

    Private mvarSegmentsGraph As Cydalio.BIAnalysis.Segmentation.SegmentationGraphSegments
    Public ReadOnly Property SegmentsGraph() As Cydalio.BIAnalysis.Segmentation.SegmentationGraphSegments
        Get
            If mvarSegmentsGraph Is Nothing Then _
                mvarSegmentsGraph = New Cydalio.BIAnalysis.Segmentation.SegmentationGraphSegments(Me.GraphControl)
            Return mvarSegmentsGraph
        End Get
    End Property
    Friend Sub ClearGraph()
        ' Returns quietly if the control has not been created yet.
        If Me.GraphControl Is Nothing Then Return
        Me.GraphControl.ChartGroups(0).ChartData.SeriesList.Clear()
        Me.GraphControl.ChartGroups(1).ChartData.SeriesList.Clear()
    End Sub
#End Region

#Region "Graph Functions"

    Friend Sub PrepareGraph(ByRef MyDataArray As Cydalio.Olap.Data.SegmentationCells, ByRef MyABCAnalysisSummary As Cydalio.Common.Analysis.SegementationSummary)
        ' Clearing first stops series from an earlier Pareto or segments chart from mixing with
        ' the new ones.
        Me.ClearGraph()
        Me.SegmentsGraph.PrepareGraphData(MyDataArray, MyABCAnalysisSummary)
    End Sub

    Friend Sub PrepareGraph(ByRef MyLevel As Cydalio.BIAnalysis.Segmentation.SegmentationLevel, ByRef MyABCAnalysisSummary As Cydalio.Common.Analysis.SegementationSummary)
        Me.ClearGraph()
        Me.ParetoGraph.PrepareGraphData(MyLevel, MyABCAnalysisSummary)
    End Sub
#End Region

   
End Class
