Namespace BIAnalysis.Segmentation
''' <summary>
'''   Fires when a SegmentationLevel is added or updated
''' </summary>
Public Delegate Sub SALevelCollectionChange(ByVal MyIndex As Integer, ByVal MyValue As SegmentationLevel)

End Namespace
