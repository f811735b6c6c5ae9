''' <summary>
''' Five read-only properties, each returning one explorer object: cube objects, filter,
''' conditional, segmentation and distribution.
''' </summary>
Public Interface IExplorers

    ReadOnly Property CubeObjectsExplorer() As CubeObjectsExplorer

    ReadOnly Property FilterExplorer() As FilterExplorer

    ReadOnly Property ConditionalExplorer() As ConditionalExplorer

    ReadOnly Property SegmentationExplorer() As SegmentationExplorer

    ReadOnly Property DistributionExplorer() As DistributionExplorer

End Interface
