' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source
Partial Public Class ParameterValueSource

' Moved out of ParameterValueSource.2.vb: the grid's AfterEdit and RowColChange handlers, which nothing wires (the grid has no such events here).

    Private Sub C1FlexSubstitutionList_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

        ' Each finished cell edit calls ResetSubstitutionList, just as adding and deleting rows
        ' do.
        ResetSubstitutionList()

    End Sub

    Private Sub C1FlexSubstitutionList_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyDataAvailable As Boolean
        Dim MyEditableColumn As Boolean

        Me.ButtonAddListItem.Enabled = True
        ' Row 0 is the fixed header, so deleting is possible only with a data row selected.
        Me.ButtonDeleteListItem.Enabled = (C1FlexSubstitutionList.Row > 0)

        ' Editing is switched off first and switched back on only for a data row with a value
        ' column, so the header row and the number column stay read-only.
        C1FlexSubstitutionList.AllowEditing = False

        MyDataAvailable = C1FlexSubstitutionList.Row > 0

        If Not MyDataAvailable Then Exit Sub

        MyEditableColumn = C1FlexSubstitutionList.Col > 0

        If MyEditableColumn Then C1FlexSubstitutionList.AllowEditing = True

    End Sub

End Class
End Namespace
