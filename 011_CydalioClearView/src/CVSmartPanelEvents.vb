''' <summary>
''' What a report sheet passes to its own smart panel event handler.
''' </summary>
Public Enum CVSmartPanelEvents
    Busy
    Changed
    CVOLAPResults
End Enum
