' CubeObjectsExplorer: what its sources' menus need and no file of the first commit holds.

Partial Public Class CubeObjectsExplorer

    ' A node clicked with the right button is picked and its menu filled for the current pivot table
    ' (OnPivotMetaDataSource's ContextMenu case, which no source raises) before the source shows it.
    Private Sub OnSourceNodeMouseClick(ByVal MySender As Object, ByVal e As TreeNodeMouseClickEventArgs)
        If e.Button <> MouseButtons.Right OrElse e.Node.Tag Is Nothing Then Exit Sub
        e.Node.TreeView.SelectedNode = e.Node
        Me.OnPivotMetaDataSource(CType(MySender, Cydalio.Win.OLAP.CubeObjectsSource), Cydalio.Win.OLAP.CubeObjectsSourceEnum.ContextMenu, e.Node.Tag)
    End Sub

End Class
