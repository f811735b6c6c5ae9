' Enumerates the notifications passed through OnSegmentationControlEvents, covering query analysis
' and execution, cellset extraction, display, segment and graph requests, ABC connections, the
' segmentation lifecycle and editor updates. Values follow declaration order from 0, so inserting
' a member mid-list shifts every later value.
Namespace BIAnalysis.Segmentation
Public Enum SegmentationEvents
    AnalysingQuery
    AnalyzedQuery
    Executed
    ExecutingQuery
    ExecutionCancelled
    ExecutionCancelling
    ExecutionCompleted
    Displaying
    Displayed
    InternalExecutionCompleted
    ExtractingCellSet
    ExtractedCellSet
    PreparingData
    PreparedData
    NoResults
    ShowSegments
    ShowGraph2DSegments
    ShowGraph2DPareto
    ExecutionError
    PrintPicture
    ConnectABC
    ConnectABCExpected
    ConnectABCFound
    ConnectABCAsDashboard
    ConnectABCExpectedAsDashboard
    ConnectABCFoundAsDashboard
    Segmentation_Running
    Segmentation_Removing
    Segmentation_Added
    Segmentation_Edited
    Segmentation_Removed
    Segmentation_Completed
    AddCurrentMemberGraph
    ctlInitialized
    ctlDataChanged
    ''' <summary>
    ''' Handled by the segmentation editor's status bar (011 PowerSegmentation.7); nothing raises them yet.
    ''' </summary>
    SAUpdateData
    SAUpdateDataCompleted
    SAClear
    SAChangeSelection
    EPFill
    EPUpdateWPButtonSelectGroups
End Enum
End Namespace
