''' <summary>
''' Grid kinds for power panels. Unknown is pinned to 0, so an unset value reads as Unknown and the
''' other members number from 1.
''' </summary>
Public Enum PowerPanelsGridType
    Unknown = 0
    RankStatistics
    RankCurrent
    RankStability
    PivotSegmentationDefault
    PivotSegmentationContribution
    PivotSegmentationMembers
    PowerSegmentationDefault
    PowerSegmentationContribution
    PowerSegmentationMembers
    SnapshotSimpleDisplay
 End Enum
