' Panel operations: a change callback taking its sender by reference, header-menu setup from a
' click event, lookup by string ID, and two copy-presence checks.
Imports Cydalio.Win.Controls

Public Interface ISmartPanel

    Sub OnPanelchanged(ByRef MySender As SmartPanel)

    Sub PreparePanelHeaderMenus(ByVal e As CPHeaderClickEventArgs)

    Function GetPanelByID(ByVal MyId As String) As SmartPanel

    Function IsCopyPanelPresent() As Boolean

    Function IsCopyPanelMembersPresent() As Boolean

End Interface
