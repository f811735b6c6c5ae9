' DataRankAnalysis: members its callers use and no file of the first commit holds (issue 12).

Partial Public Class DataRankAnalysis

    ' The list's ParserObjects become the checked items' objects (PowerSegmentation reads them after each change).
    Friend Sub UpdateSelections()
        Me.ParserObjects.Clear()
        For Each MyItem As ListViewItem In Me.Items
            If MyItem.Checked AndAlso MyItem.Tag IsNot Nothing Then Me.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(MyItem.Tag))
        Next
    End Sub

End Class
