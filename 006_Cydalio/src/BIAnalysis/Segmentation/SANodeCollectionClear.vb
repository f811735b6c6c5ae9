Namespace BIAnalysis.Segmentation
''' <summary>
'''   Fires when the SegmentationNodes are cleared
''' </summary>
Public Delegate Sub SANodeCollectionClear()
End Namespace
