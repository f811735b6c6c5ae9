''' <summary>
''' What a report sheet or document reports to its owner through OnRaiseCurrentEvent.
''' </summary>
Public Enum CVDocumentEvents
    ''' <summary>
    ''' Unknown is 0, the value that any unset CVDocumentEvents variable holds.
    ''' </summary>
    Unknown
    ReportFiltersProperty
    ActiveSheetChanged
    ApplicationEvent
    BeginUpdate
    CVDocumentExecuteCompleted
    CVDocumentExecuteStarted
    CVDocumentGenerateCompleted
    CVDocumentGenerateStarted
    Cancelled
    Completed
    Connected
    Connecting
    DrillEvent
    EndUpdate
    ExecuteDocument
    Executed
    ''' <summary>
    ''' DoneExecuting takes Executed's value, so the two can't be told apart; ExecutedDocument then
    ''' continues at Executed plus one.
    ''' </summary>
    DoneExecuting = Executed
    ExecutedDocument
    Executing
    Failed
    Formatting
    InitialiseReportSheetLayout
    Initialized
    ''' <summary>
    ''' Ready likewise equals Initialized, and Initializing then takes Initialized plus one.
    ''' </summary>
    Ready = Initialized
    Initializing
    InsertLegend
    Loaded
    Loading
    LoadingDone
    LoadingRequested
    NewReportWindow
    NewSheetWindow
    NewWindowInWindow
    NewWindowsReport
    NewWindowsSheet
    NewWindowsWindow
    OnNewWindowActivePanel
    ProduceLinkedGrids
    SelectedTabChanged
    SelectedTabChanging
    SelectionEvent
    ShowPanelProperties
    SmartPanelExecuted
    SmartPanelExecuting
    xCancel
End Enum
