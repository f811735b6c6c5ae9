''' <summary>
''' Requires implementers to provide a single notification method, OnPanelChanged.
''' </summary>
Public Interface ISmartPanel
    Sub OnPanelChanged()
End Interface
