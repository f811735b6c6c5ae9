Namespace BIAnalysis.Segmentation
''' <summary>
'''   Fires when the SegmentationLevels are cleared
''' </summary>
Public Delegate Sub SALevelCollectionClear()

End Namespace
