Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels

    ''' <summary>
    ''' An item of the Pivot Graph 2D or 3D menu (PreparePivotGraph2dMenus, PreparePivotGraph3DMenus) charts the query
    ''' in its Tag in a new panel of the current sheet, and the ribbon follows the new graph. PowerPanels.59's version reads
    ''' report types of another design.
    ''' </summary>
    Private Sub OnAddGraphToPanel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MySheet As CVReportSheet = Me.CurrentSheet
        Dim MyItem As RibbonItem = TryCast(MySender, RibbonItem)
        If MySheet Is Nothing OrElse MyItem Is Nothing Then Exit Sub
        If TypeOf MyItem.Tag Is PivotGraph3DQuery Then
            MySheet.AddPivotGraph3dMore(CType(MyItem.Tag, PivotGraph3DQuery), True)
        ElseIf TypeOf MyItem.Tag Is PivotGraphQuery Then
            MySheet.AddPivotGraph2dMore(CType(MyItem.Tag, PivotGraphQuery), True)
        End If
        Me.InitialiseRibbon()
    End Sub

End Class
