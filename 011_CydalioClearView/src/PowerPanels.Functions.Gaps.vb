Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data

Partial Public Class PowerPanels

    ''' <summary>
    ''' An insert-function button (PrepareInsertFunctionMenus) shows, or on a second click takes off, the grid function
    ''' of its Tag's show mode beside the current pivot table's data, sparklines included (PivotTable.ShowData).
    ''' </summary>
    Private Sub OnInsertFunctionsAs(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyButton As RibbonToggleButton = TryCast(MySender, RibbonToggleButton)
        If MyButton Is Nothing OrElse Not TypeOf MyButton.Tag Is PivotShowMode OrElse Me.PivotTable Is Nothing Then Return
        Me.PivotTable.ShowData(CType(MyButton.Tag, PivotShowMode))
    End Sub

End Class
