' Shows a dialog for picking filter members of one hierarchy, swaps that hierarchy's filters in
' the shared parser builder for the picked members, rebuilds the command and returns the text
' built from those members.
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Function ReplaceFilter(ByRef MyHierarchy As Connectors.Olap.Hierarchy) As String

        If MyHierarchy Is Nothing Then
            Return String.Empty
        End If

        Dim filters As New ParserObjects

        Using dialog As New DialogSelectFilterMembers(MyHierarchy, mvarParserBuilder, True)

            dialog.PivotTable = Me
            dialog.PreserveSelected(True)

            If dialog.ShowDialog() = DialogResult.OK Then
                filters = dialog.SelectedMembers
            End If

        End Using

        ' Cancelling the dialog or picking nothing returns an empty string and leaves the existing
        ' filters as they were.
        If filters Is Nothing OrElse filters.Count <= 0 Then
            Return String.Empty
        End If

        ' The old filters are removed first, so the new selection replaces them rather than adding
        ' to them.
        mvarParserBuilder.Filters.Remove(MyHierarchy)

        For Each param As ParserObject In filters
            mvarParserBuilder.Filters(MyHierarchy.UName).Add(param)
        Next

        mvarParserBuilder.BuildCommand(True)

        ReplaceFilter = CType(mvarParserBuilder.BuildParserObjects(filters), String)

    End Function

End Class
