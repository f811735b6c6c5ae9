''' <summary>
''' Status-bar progress text, status menus, the cursor, and initialisation of the explorers and
''' ribbon, all as subs returning nothing.
''' </summary>
Public Interface IStatusBar


    Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True)

    Sub SetStatusBarMenus()


    Sub SetCursor(ByVal MyCursor As System.Windows.Forms.Cursor)


    Sub InitialiseExplorers()


    Sub InitialiseRibbon()

End Interface
