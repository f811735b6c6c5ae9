Namespace Win.OLAP
''' <summary>
'''     Specifies the operations that can be performed on a report
''' </summary>
Public Enum PivotTableOperations
    ''' <summary>
    ''' IsolateHierarchy is 0 and is the unset value, and the group comments below do not reset the
    ''' implicit numbering.
    ''' </summary>
    IsolateHierarchy
    IsolateMember
    IsolateMembers
    IsolateMemberMore
    RemoveHierarchy
    RemoveMember
    RemoveMembers
    RemoveMemberMore
    RemoveFilter
    AddRemoveMembers
    AddRemoveMeasures
    ReplaceFilter
    ChangeAxis
    ''' <summary>
    ''' The DrillDown variants combine Member or Set with DescendantLevel and WithChildren, and only
    ''' Member has a Top form.
    ''' </summary>
    DrillDownMember
    DrillDownMemberDescendantLevel
    DrillDownMemberWithChildren
    DrillDownMemberDescendantLevelWithChildren
    DrillDownMemberTop
    DrillDownMemberTopWithChildren
    DrillDownSet
    DrillDownSetDescendantLevel
    DrillDownSetWithChildren
    DrillDownSetDescendantLevelWithChildren
    DrillUpMember
    DrillUpSet
    MoveToFilter
    HierarchyView_Members
    HierarchyView_Pivot
    HierarchyView_VisualTotals
    CalculatedMember_Create
    CalculatedMember_Edit
    CalculatedMember_Remove
    CalculatedSet_Create
    CalculatedSet_Edit
    CalculatedSet_Remove
    Exception_Create
    Exception_Edit
    Exception_Remove
    ShowEditor
    Format
    FormatMore
    FormatRemove
    PositionTopLeft
    PositionRightBottom
    DisplayGraph
    DisplayGraph3D
    ' --> Start Segmentation Operations
    Segmentation_Run
    Segmentation_Remove
    Segmentation_Reset
    ' --> Start Distribution Operations
    Distribution_Run
    Distribution_Remove
    Distribution_Reset
    ' --> Start HierarchyAction Operations
    HierarchyFunction_Add
    HierarchyFunction_Remove
    HierarchyFunction_Edit
    ' --> Start ExportToLocal Operations
    ExportCalculatedSet_Local
    ExportNamedSet_Local
    ' --> Start AxisFunctions Operations
    AxisFunction_Add
    AxisFunction_Remove
    AxisFunction_Edit
    ' --> Start Databar Operations
    ConnectToCube
    ''' <summary>
    ''' DataBars_None and IconSets_None are ordinary mid-list members, not 0.
    ''' </summary>
    DataBars_None
    DataBars_Series
    DataBars_Set
    ' --> Start Icon Sets Operations
    IconSets_None
    IconSets_Series
    IconSets_Set
    IconSets_Run
    ' --> Start for the members within the row and column dimensions
    RowAxisFunction_Add
    RowAxisFunction_Remove
    RowAxisFunction_Edit

    ''' <summary>
    ''' The column axis group mirrors the row axis group above it, in the same Add, Remove, Edit
    ''' order.
    ''' </summary>
    ColumnAxisFunction_Add
    ColumnAxisFunction_Remove
    ColumnAxisFunction_Edit

    ' Subcube
    RemoveSubcube
    ReplaceSubcube
    ClearReportFilter
End Enum
End Namespace
