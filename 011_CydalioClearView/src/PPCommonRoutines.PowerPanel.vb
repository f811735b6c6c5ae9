Partial Module PPCommonRoutines

    ''' <summary>
    ''' The main window: the first open form that implements IPowerPanel, or Nothing.
    ''' </summary>
    Friend Function GetIPowerPanel() As IPowerPanel
        For Each MyForm As Form In Application.OpenForms
            If TypeOf MyForm Is IPowerPanel Then Return CType(MyForm, IPowerPanel)
        Next
        Return Nothing
    End Function

End Module
