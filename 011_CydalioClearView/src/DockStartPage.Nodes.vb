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
        Me.SaveStartPage()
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
    ''' Adds a report level with its group node at the end of the page and returns the node; MySave keeps the page
    ''' (SaveStartPage).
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
        If MySave Then Me.SaveStartPage()
        Return MyNode
    End Function

    ''' <summary>
    ''' Keeps the page in the start page node of Solutions.Cydalio (SolutionClient.AddStartPage): the node size, and
    ''' each level's nodes that the user added (report groups and the reports dropped on a level, by their file).
    ''' </summary>
    Friend Sub SaveStartPage()
        Dim MyPage As New XElement("StartPage", New XElement("NodeSize", Me.StartPageExplorer.SPNodeSize.ToString()))
        For MyIndex As Integer = 0 To Me.StartPageExplorer.StartPageLevels.Count - 1
            Dim MyLevel As New XElement("StartPageLevel", New XAttribute("Index", MyIndex))
            For Each MyNode As StartPageNode In Me.StartPageExplorer.StartPageLevels(MyIndex).StartPageNodes
                If Not MyNode.CanBeDeleted Then Continue For
                Dim MyFile As SolutionFile = TryCast(MyNode.Tag, SolutionFile)
                MyLevel.Add(New XElement("StartPageNode", New XAttribute("Type", MyNode.Type.ToString()), New XAttribute("Caption", MyNode.Caption),
                                         New XAttribute("File", If(MyFile Is Nothing, String.Empty, MyFile.FullName))))
            Next
            If MyLevel.HasElements Then MyPage.Add(MyLevel)
        Next
        Me.Caller.SolutionClient.AddStartPage(String.Concat(MyPage.Nodes()))
    End Sub

    ''' <summary>
    ''' Puts back what SaveStartPage kept: the node size, the report groups added after the designer's levels, and the
    ''' nodes of each level, a report's node holding its solution file again where the file is still in a solution.
    ''' </summary>
    Private Sub LoadStartPage()
        Dim MyPage As XElement = XElement.Parse("<StartPage>" & Me.Caller.SolutionClient.StartPageInnerXML & "</StartPage>")
        Dim MySize As XElement = MyPage.Element("NodeSize")
        If MySize IsNot Nothing Then Me.StartPageExplorer.SPNodeSize = CType([Enum].Parse(GetType(SPNodeSizeEnum), MySize.Value), SPNodeSizeEnum)
        For Each MyLevelElement As XElement In MyPage.Elements("StartPageLevel")
            Dim MyIndex As Integer = CInt(MyLevelElement.Attribute("Index").Value)
            Dim MyNodes As IEnumerable(Of XElement) = MyLevelElement.Elements("StartPageNode")
            If MyIndex >= Me.StartPageExplorer.StartPageLevels.Count Then
                ' A report group the user added: its level comes back with the group's node.
                Me.AddReportGroup(False).Caption = MyNodes.First().Attribute("Caption").Value
                MyNodes = MyNodes.Skip(1)
            End If
            Dim MyLevel As StartPageLevel = Me.StartPageExplorer.StartPageLevels(Math.Min(MyIndex, Me.StartPageExplorer.StartPageLevels.Count - 1))
            For Each MyNodeElement As XElement In MyNodes
                Dim MyNode As New StartPageNode(Me.StartPageExplorer, MyLevel)
                MyNode.Caption = MyNodeElement.Attribute("Caption").Value
                MyNode.Type = CType([Enum].Parse(GetType(SPNodeTypeEnum), MyNodeElement.Attribute("Type").Value), SPNodeTypeEnum)
                MyNode.Tag = Me.FindSolutionFile(MyNodeElement.Attribute("File").Value)
                MyNode.CanBeDeleted = True
                MyLevel.StartPageNodes.Add(MyNode)
            Next
        Next
    End Sub

    ''' <summary>The solution file of that path among the reports of the Solutions explorer's solutions, or Nothing.</summary>
    Private Function FindSolutionFile(ByVal MyPath As String, Optional ByVal MyFolder As SolutionFolder = Nothing) As SolutionFile
        If MyFolder Is Nothing Then
            For Each MySolution As Solution In Me.Caller.SolutionClient.Solutions
                Dim MyFile As SolutionFile = If(MySolution.Reports Is Nothing OrElse MyPath = String.Empty, Nothing, Me.FindSolutionFile(MyPath, MySolution.Reports))
                If MyFile IsNot Nothing Then Return MyFile
            Next
            Return Nothing
        End If
        For Each MyFile As SolutionFile In MyFolder.SolutionFiles
            If String.Equals(MyFile.FullName, MyPath, StringComparison.OrdinalIgnoreCase) Then Return MyFile
        Next
        For Each MySubFolder As SolutionFolder In MyFolder.SolutionFolders
            Dim MyFile As SolutionFile = Me.FindSolutionFile(MyPath, MySubFolder)
            If MyFile IsNot Nothing Then Return MyFile
        Next
        Return Nothing
    End Function

End Class
