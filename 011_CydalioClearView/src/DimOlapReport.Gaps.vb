Partial Public Class DimOlapReport

    ''' <summary>
    ''' The designer's part of the tree. The report page tree adds no components of its own: its menus and
    ''' popup are CubeObjectsSource's, created by the base constructor.
    ''' </summary>
    Private Sub InitializeComponent()
    End Sub

    ''' <summary>
    ''' A node dragged from the MDX designer's browsers, dragged as the report builder takes it (CubeObjectsSource's
    ''' OnItemDragForOlapReportBuilder, which nothing called).
    ''' </summary>
    Friend Sub DragForOlapReportBuilder(ByVal e As ItemDragEventArgs)
        Me.OnItemDragForOlapReportBuilder(e)
    End Sub

End Class
