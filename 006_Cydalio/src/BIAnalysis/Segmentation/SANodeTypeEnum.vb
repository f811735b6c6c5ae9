Namespace BIAnalysis.Segmentation
''' <summary>
'''     Specifies the types of a SegmentationNode
'''     The source of items added to the SegmentationView
'''     is only stored in the SegmentationNodeCollection
''' </summary>
Public Enum SANodeTypeEnum
    ''' <summary>
    ''' Header is 1 and Root is 2 here, the reverse of SALevelTypeEnum.
    ''' </summary>
    None
    Header
    Root
    Parent
    Data
    Summary
    Segment = Parent
    Leaf = Data
    Total = Summary
End Enum
End Namespace
