' Enumerates the actions and notifications exchanged between cube object sources and their
' handlers, from adding items to report axes through editor, data-fetch and query-execution
' events.
Namespace Win.OLAP
''' <summary>
'''     Specifies the sources of adding items to the OlapReportPanel
'''     Shared between the CubeObjectTree and Filterlist
''' </summary>
Public Enum CubeObjectsSourceEnum
    NodeSelected
    AddToRow
    AddToColumn
    AddToFilter
    AddToData
    AddToEditor
    AddToStartMember
    AddToEndMember
    AddToReportFilters
    Populating
    Populated
    BrowseKPIs
    AddMeasureGroup
    AddMeasure
    AddNamedSetGroup
    AddToSubcube
    ''' <summary>
    ''' The following names are aliases that share the value of an earlier member, so a handler
    ''' testing AddToRows also matches AddToRow (1), and in a Select Case only the first matching
    ''' arm runs.
    ''' </summary>
    AddToRows = AddToRow
    AddToColumns = AddToColumn
    eAddToRows = AddToRow
    eAddToColumns = AddToColumn
    eAddToFilter = AddToFilter
    eAddToEditor = AddToEditor
    eAddToReportFilters = AddToReportFilters
    eAddToSubcube = AddToSubcube
    ObjectSelected = NodeSelected
    Populate = Populating
    PopulateComplete = Populated
    ''' <summary>
    ''' The remaining members are pinned as offsets from AddToSubcube (15), giving 16 for SelectItem
    ''' up to 39 for ContextMenu; adding a member before AddToSubcube shifts all of them.
    ''' </summary>
    SelectItem = AddToSubcube + 1
    MemberSelectItem = AddToSubcube + 2
    StatusChangeStatusBarTextWait = AddToSubcube + 3
    StatusChangeStatusBarTextNormal = AddToSubcube + 4
    ReplaceInEditor = AddToSubcube + 5
    PropertiesClick = AddToSubcube + 6
    PrepareEditorMenu = AddToSubcube + 7
    MouseMoveUnderData = AddToSubcube + 8
    InsertInEditor = AddToSubcube + 9
    FetchingData = AddToSubcube + 10
    FetchedData = AddToSubcube + 11
    DropItemOnEditor = AddToSubcube + 12
    DeleteItem = AddToSubcube + 13
    DRAGDROPeditor = AddToSubcube + 14
    CubeDataChanged = AddToSubcube + 15
    ContextOnDsEditor = AddToSubcube + 16
    ContextAddToEDITOR = AddToSubcube + 17
    CloseSource = AddToSubcube + 18
    ClickedData = AddToSubcube + 19
    ChangeColorSource = AddToSubcube + 20
    BeforeQueryExecute = AddToSubcube + 21
    AppendInEditor = AddToSubcube + 22
    AfterQueryExecute = AddToSubcube + 23
    ContextMenu = AddToSubcube + 24
End Enum
End Namespace
