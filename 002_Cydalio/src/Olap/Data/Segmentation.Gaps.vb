Namespace Olap.Data
Partial Public Class Segmentation

    ''' <summary>
    ''' Sorts the segmentation's cells (greatest value first) and sets their segments anew: the
    ''' summary, then the default, expected and found segment types. The pivot table's and the
    ''' segmentation control's runs both end with it.
    ''' </summary>
    Public Sub PrepareSegments()
        Me.SegmentationCells.Sort(New SegmentationCellComparer())
        Me.PrepareSegmentSummary()
        Me.PrepareDefaultSegmentTypes()
        Me.PrepareExpectedSegmentTypes()
        Me.PrepareFoundSegmentTypes()
    End Sub

End Class
End Namespace
