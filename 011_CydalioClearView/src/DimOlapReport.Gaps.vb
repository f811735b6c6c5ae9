Partial Public Class DimOlapReport

    ''' <summary>
    ''' The designer's part of the tree. The report page tree adds no components of its own: its menus and
    ''' popup are CubeObjectsSource's, created by the base constructor.
    ''' </summary>
    Private Sub InitializeComponent()
    End Sub

End Class
