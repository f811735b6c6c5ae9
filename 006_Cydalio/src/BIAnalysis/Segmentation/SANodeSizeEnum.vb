Namespace BIAnalysis.Segmentation
''' <summary>
'''     Toggles the size of Nodes for display purposes
''' </summary>
''' <remarks>
'''     The source of items added to the SegmentationView
'''     is only stored in the SegmentationNodeCollection
''' </remarks>
Public Enum SANodeSizeEnum
    ''' <summary>
    ''' Small is 0, so an unset size field means Small.
    ''' </summary>
    Small
    Medium
    Middle = Medium
    Large
End Enum
End Namespace
