' SegmentationSegmentSource: the members of one segment as the main window's segment toggles pick them (its Initialise
' picks a segment by default classes named A to J, which the default segmentation names Failure, Warning and Normal).
Partial Public Class SegmentationSegmentSource

    Friend Sub Initialise(ByVal MyCells As Cydalio.Olap.Data.SegmentationCells)
        Cydalio.Win.OLAP.GridCommon.ClearGrid(Me)
        If MyCells.Count > 0 Then Me.DisplayGrid(MyCells)
    End Sub

End Class
