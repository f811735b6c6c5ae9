Namespace BIAnalysis.Segmentation
''' <summary>
'''   Fires when a SegmentationNode is added or updated
''' </summary>
Public Delegate Sub SANodeCollectionChange(ByVal MyIndex As Integer, ByVal MyValue As SegmentationNode)
End Namespace
