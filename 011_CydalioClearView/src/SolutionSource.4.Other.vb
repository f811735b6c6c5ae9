' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SolutionSource.4.vb.

Imports Cydalio.Solutions
Imports Cydalio.Common

Partial Public Class SolutionSource

    Private Sub AddDataSources(MySolution As Solution, MySolutionNode As TreeNode)
        ' A solution with no data source folder gets no "Data sources" node.
        If MySolution.DataSourceClient Is Nothing Then Exit Sub

        Dim MyNodes As DataSources = MySolution.DataSourceClient.DataSources
        Dim MyNode As TreeNode = New TreeNode("Data sources")
        MyNode.ImageIndex = 9
        MyNode.SelectedImageIndex = 9

        MyNode.Tag = MySolution.DataSourceClient

        MySolutionNode.Nodes.Add(MyNode)

        ' Data sources are added at once, unlike report folders, which load on first expand.
        For Each MyDataSource As DataSource In MyNodes
            Dim MySubNode As TreeNode = MyNode.Nodes.Add(MyDataSource.DataSourceName)
            MySubNode.ImageIndex = 6
            MySubNode.SelectedImageIndex = 6

            MySubNode.Tag = MyDataSource
        Next
    End Sub

End Class
