' Contract for the host of a segmentation control: one callback keyed by SegmentationEvents with a
' ByRef payload, plus run and reset callbacks whose ByRef segmentation the handler may replace.
Imports Cydalio.Olap.Data

Namespace BIAnalysis.Segmentation
Public Interface ISegmentationControlEvents

    Sub OnSegmentationControlEvents(ByVal MySender As SegmentationControl, ByVal MyProperty As SegmentationEvents, ByRef MyData As Object)
    Sub OnRunSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)
    Sub OnResetSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)

    ReadOnly Property SegmentationControl() As SegmentationControl
    ReadOnly Property SegmentationMeasure() As PivotMeasure
End Interface
End Namespace
