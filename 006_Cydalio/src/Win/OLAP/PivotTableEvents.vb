' Enumerates the notification kinds a pivot table passes to OnPivotTableEvents and its delegates,
' from query analysis and execution through display, selection, conditional-format batches,
' drilling, export and disposal. Values are implicit, counting from None at 0 in declaration
' order.
Namespace Win.OLAP
''' <summary>
'''     Enumerates the events raised from the OlapReport
''' </summary>
Public Enum PivotTableEvents
    None
    AnalysingQuery
    AnalyzedQuery
    ExecutingQuery
    DisplayingCellset
    DisplayedCellset
    ExecutionCompleted
    ExecutionError
    ExecutionCancelled
    ExecutionCancelling
    ExtractingCellSet
    ExtractedCellSet
    InternalExecutingQuery
    InternalExecutionCompleted
    DisplayModeChanging
    DisplayModeChanged
    ShowModeChanging
    ShowModeChanged
    SingleCellSelected
    MultiCellSelected
    Exception_Added
    Exception_Edited
    Exception_Removed
    ''' <summary>
    ''' The Segmentation, Databar and IconSet groups each wrap their per-item Running to Completed
    ''' steps in BatchRunning and BatchCompleted; Distribution has no batch pair.
    ''' </summary>
    Segmentation_BatchRunning
    Segmentation_Running
    Segmentation_Removing
    Segmentation_Added
    Segmentation_Edited
    Segmentation_Removed
    Segmentation_Completed
    Segmentation_BatchCompleted
    Distribution_Running
    Distribution_Removing
    Distribution_Added
    Distribution_Edited
    Distribution_Removed
    Distribution_Completed
    RunAction
    AddGraph
    AddGraph3D
    AddComments
    EditComments
    RemoveComments
    Databar_BatchRunning
    Databar_Running
    Databar_Removing
    Databar_Added
    Databar_Edited
    Databar_Removed
    Databar_Completed
    Databar_BatchCompleted
    IconSet_BatchRunning
    IconSet_Running
    IconSet_Removing
    IconSet_Added
    IconSet_Edited
    IconSet_Removed
    IconSet_Completed
    IconSet_BatchCompleted
    AutoLinkedHierarchy
    ''' <summary>
    ''' Begin and End members are not paired one to one: BeginDrillDown and BeginDrillUp share
    ''' EndDrill, BeginExportExcel and BeginExportPdf share EndExport, and EndSort, EndFilter and
    ''' EndLayout have no Begin member.
    ''' </summary>
    BeginOpen
    BeginExecute
    EndExecute
    Refresh
    ExtendApps
    CellDoubleClicked
    ShowMemberSlicer
    ShowMemberPanel
    ExploreMeasure
    BeginDrillDown
    BeginDrillUp
    BeginDrillThrough
    EndDrill
    EndDrillThrough
    EndSort
    EndFilter
    BeginCalculation
    EndCalculation
    EndLayout
    ExtendGrid
    BeginExtendGraph
    EndExtendGraph
    EndExport
    BeginExportExcel
    BeginExportPdf
    ExtendGraph
    EndUpdate
    LayoutChanged
    ResumeHistory
    MemberDeleted
    ''' <summary>
    ''' Handled by the MDX editor's status bar (011 PowerMDXEditor.7); nothing raises them yet.
    ''' </summary>
    ViewStateFailed
    NestedMeasureSeparating
    NestedMeasureSeparated
    FontChanged
    ViewStateDisposed
    PanelDisposing
End Enum
End Namespace
