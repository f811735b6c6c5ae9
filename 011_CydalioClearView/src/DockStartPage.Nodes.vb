Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

Partial Public Class DockStartPage

    ' The node members the start page explorer and the main window call on this page, over the
    ' levels and nodes of Cydalio.Win.Controls.StartPage (DockStartPage.3, .4 and .5 were written
    ' for other start page designs and stay out of the build).

    ''' <summary>
    ''' A solution file dropped on a node joins that node's level as a report node the user can
    ''' remove; on the start-up level it becomes one of the start-up reports.
    ''' </summary>
    Friend Sub InvokeNodePropertyChanged(ByVal MySender As Object, ByVal MyProperty As StartPage.PropertyEnum, ByRef MyData As Object)
        Dim MyTarget As StartPageNode = TryCast(MySender, StartPageNode)
        Dim MyFile As SolutionFile = TryCast(MyData, SolutionFile)
        If MyTarget Is Nothing OrElse MyFile Is Nothing OrElse MyTarget.StartPageLevel Is Nothing Then Return

        Dim MyNode As New StartPageNode(Me.StartPageExplorer, MyTarget.StartPageLevel)
        MyNode.Caption = MyFile.Name
        MyNode.Tag = MyFile
        MyNode.Type = SPNodeTypeEnum.Report
        MyNode.CanBeDeleted = True
        MyTarget.StartPageLevel.StartPageNodes.Add(MyNode)
    End Sub

    ''' <summary>
    ''' A right click on a node offers the page's menu for that node.
    ''' </summary>
    Friend Sub InvokeNodeMouseUp(ByVal MySender As Object, ByVal e As NodeMouseEventArgs)
        If e.StartPageNode Is Nothing OrElse e.Button <> MouseButtons.Right Then Return

        mvarSelectedNode = e.StartPageNode
        Me.PreparePoupMenu()
        Me.PopupMenu.Items.Clear()
        Me.PopupMenu.Items.Add(Me.MenuExecute)
        Me.PopupMenu.Show(Me.StartPageExplorer, e.Location)
    End Sub

    ''' <summary>
    ''' Adds a report level with its group node at the end of the page and returns the node.
    ''' MySave has nothing to write here: no file of this page design keeps its layout.
    ''' </summary>
    Friend Function AddReportGroup(Optional ByVal MySave As Boolean = True) As StartPageNode
        Dim MyLevel As New StartPageLevel()
        MyLevel.Type = SPLevelTypeEnum.Report
        Me.StartPageExplorer.StartPageLevels.Add(MyLevel)

        Dim MyNode As New StartPageNode(Me.StartPageExplorer, MyLevel)
        MyNode.Caption = "Report Group"
        MyNode.Type = SPNodeTypeEnum.ReportGroup
        MyNode.CanBeDeleted = True
        MyLevel.StartPageNodes.Add(MyNode)

        Me.StartPageExplorer.Refresh()
        Return MyNode
    End Function

End Class
