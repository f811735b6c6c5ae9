Imports Cydalio.Solutions

Partial Public Class SolutionSource

    ''' <summary>
    ''' Attaches the tree's node handlers (expand, label edit, drag, click and double-click), which
    ''' the constructor sets up and nothing else attaches.
    ''' </summary>
    Private Sub SetupNodeEventHandlers()
        AddHandler Me.BeforeExpand, AddressOf SolutionSource_BeforeExpand
        AddHandler Me.AfterExpand, AddressOf SolutionSource_AfterExpand
        AddHandler Me.BeforeLabelEdit, AddressOf SolutionSource_BeforeLabelEdit
        AddHandler Me.AfterLabelEdit, AddressOf SolutionSource_AfterLabelEdit
        AddHandler Me.ItemDrag, AddressOf SolutionSource_ItemDrag
        AddHandler Me.NodeMouseClick, AddressOf SolutionSource_NodeMouseClick
        AddHandler Me.NodeMouseDoubleClick, AddressOf SolutionSource_NodeMouseDoubleClick
    End Sub

    ''' <summary>
    ''' The tree's node images: the caller's 16-pixel image list (the node image indexes point into it).
    ''' </summary>
    Private Sub SetupImageLists()
        If mvarCaller IsNot Nothing Then Me.ImageList = mvarCaller.ImageList16
    End Sub
    ''' <summary>
    ''' Fills an expanding node's children: a solution's with its Reports root folder and its data sources
    ''' node (AddReports, AddDataSources), a folder's with its folders and files, as FindTreeNode fills a node it opens.
    ''' </summary>
    Private Sub LoadChildNodes(ByVal MyNode As TreeNode)
        If TypeOf MyNode.Tag Is Solution Then
            AddReports(CType(MyNode.Tag, Solution), MyNode)
            AddDataSources(CType(MyNode.Tag, Solution), MyNode)
            Exit Sub
        End If
        AddFolders(MyNode)
        AddFiles(MyNode)
    End Sub

    Private Const strNewSQLEditor As String = "New SQL Editor"

    ''' <summary>
    ''' A solution's node carries the solution and a placeholder child, so the context menu knows it and expanding
    ''' it loads its folders and files (SolutionSource_BeforeExpand).
    ''' </summary>
    Private Sub SetupSolutionObjectHandler(ByVal MySolution As Solution, ByVal MyNode As TreeNode)
        MyNode.Tag = MySolution
        MyNode.ImageIndex = 23
        MyNode.Nodes.Add(New TreeNode("_node_Dummy_"))
    End Sub

    ''' <summary>
    ''' The explorer works licensed for any edition but the free one (the window's licence, ILicense).
    ''' </summary>
    Private ReadOnly Property IsLicensed() As Boolean
        Get
            Return Me.License <> Cydalio.Common.Constants.LicenseEnum.None
        End Get
    End Property

    ''' <summary>
    ''' The top-level node that shows the solution, Nothing when the tree does not show it.
    ''' </summary>
    Private Function FindSolutionNode(ByVal MySolution As Solution) As TreeNode
        For Each MyNode As TreeNode In Me.Nodes
            If MyNode.Tag Is MySolution Then Return MyNode
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The first node of the tree, at any depth, whose text upper-cased is MyKey (OnMenuEdit finds an
    ''' edited data source's node by its upper-cased display name); Nothing if none.
    ''' </summary>
    Private Function GetNode(ByVal MyKey As String) As Object
        Return FindNodeByText(Me.Nodes, MyKey)
    End Function

    Private Function FindNodeByText(ByVal MyNodes As TreeNodeCollection, ByVal MyKey As String) As TreeNode
        Dim MyFound As TreeNode
        For Each MyNode As TreeNode In MyNodes
            If String.Equals(MyNode.Text.ToUpper, MyKey) Then Return MyNode
            MyFound = FindNodeByText(MyNode.Nodes, MyKey)
            If MyFound IsNot Nothing Then Return MyFound
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Points the solution file's panels at the data source of the chosen panel (SolutionFile.ChangeDataSource
    ''' matches panels by data source ID). A panel with no data source changes nothing.
    ''' </summary>
    Private Sub SetReportSolutionFromReportPanelType(ByVal MyPanel As ReportPanelType, ByVal MySolution As SolutionFile)
        If MyPanel Is Nothing OrElse MySolution Is Nothing Then Exit Sub
        If TypeOf MyPanel.DataSource Is DataSource Then MySolution.ChangeDataSource(CType(MyPanel.DataSource, DataSource))
    End Sub

    ''' <summary>
    ''' New DAX editor on a data source, as OnMenuNewSQLEditor does for SQL: the DAX editor's query becomes a
    ''' report of one sheet, one group and one DAX panel, run in the window. Nothing (a cancelled dialog) does nothing.
    ''' </summary>
    Private Sub NewDAXEditor(ByVal MyDataSource As DataSource)
        Dim MyQuery As String = String.Empty
        Dim MyData As Cydalio.Win.OLAP.DAXData
        Dim MySheetTypes As ReportSheetTypes
        Dim MySheetType As ReportSheetType
        Dim MyGroupType As ReportGroupType

        If MyDataSource Is Nothing OrElse Me.Caller Is Nothing Then Exit Sub
        Using MyEditor As New PowerDAXEditor(Me.Caller, MyDataSource)
            MyEditor.ShowDialog(Me)
            If MyEditor.DialogOk Then MyQuery = MyEditor.DAXCommand
        End Using
        If String.IsNullOrEmpty(MyQuery) Then Exit Sub

        MyData = New Cydalio.Win.OLAP.DAXData()
        MyData.Fill(MyDataSource)
        MyData.Query = MyQuery

        MySheetTypes = New ReportSheetTypes
        MySheetType = New ReportSheetType("Sheet 1", MyDataSource.ConnectionString)
        MyGroupType = New ReportGroupType("Group 1")
        MyGroupType.ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.DAXQuery, MyData, "PowerPanel 1"))
        MySheetType.ReportGroupTypes.Add(MyGroupType)
        MySheetTypes.Add(MySheetType)
        CType(Me.Caller, IExecuteDocuments).Execute(MySheetTypes, True)
    End Sub

End Class
