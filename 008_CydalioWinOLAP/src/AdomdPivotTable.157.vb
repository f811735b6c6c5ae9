' Lets the user pick members of one hierarchy in a multi-select dialog, rewrites the filter parser
' with them and returns the builder's text. It returns an empty string when the hierarchy is
' Nothing, the dialog is not confirmed, or nothing is selected.
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable : Inherits PivotTable


    Private Overloads Function ReplaceFilter(ByRef MyHierarchy As Cydalio.Connectors.Olap.Hierarchy) As String

        Dim selObjects As Cydalio.OlapParser.ParserObjects
        Dim newFilter As String
        Dim parObj As Cydalio.OlapParser.ParserObject

        newFilter = String.Empty
        If MyHierarchy Is Nothing Then Return newFilter

        selObjects = New Cydalio.OlapParser.ParserObjects()

        Using filter As New DialogSelectFilterMembers(MyHierarchy, Me.ColorSchema, True)
            filter.MultiSelect = True
            filter.ShowDialog()
            ' Without confirmation, selObjects keeps the new collection created above.
            If filter.DialogOk = True Then selObjects = filter.ParserObjects
        End Using

        If selObjects Is Nothing Then Return newFilter
        If selObjects.Count <= 0 Then Return newFilter

        ' This hierarchy's entries are removed first, so the chosen members replace them rather
        ' than accumulate.
        ParserBuilder.FilterParser.RemoveHierarchy(MyHierarchy)
        For Each parObj In selObjects
            ParserBuilder.FilterParser.AddParserObject(parObj)
        Next
        ParserBuilder.FilterParser.PrepareWhereMdx(True)

        ' The conversion happens only after the WHERE MDX has been rebuilt.
        newFilter = CStr(mvarParserBuilder)
        Return newFilter

    End Function

End Class
