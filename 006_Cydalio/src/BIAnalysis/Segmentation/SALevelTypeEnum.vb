Namespace BIAnalysis.Segmentation
''' <summary>
'''     Specifies the types of a SegmentationLevel, each linking to specific SegmentationNode
''' </summary>
''' <remarks>
'''     The source of items added to the SegmentationView
'''     is only stored in the SegmentationNodeCollection
''' </remarks>
Public Enum SALevelTypeEnum
    ''' <summary>
    ''' Numeric values differ from SANodeTypeEnum: Root is 1 here but 2 there, so never cast between
    ''' them.
    ''' </summary>
    None
    Root
    Header
    Data
End Enum

End Namespace
