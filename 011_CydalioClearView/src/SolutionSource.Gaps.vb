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
    ''' Fills an expanding node's children with its folders and files, as FindTreeNode fills a node
    ''' it opens (AddFolders reads a solution's or a folder's sub-folders).
    ''' </summary>
    Private Sub LoadChildNodes(ByVal MyNode As TreeNode)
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
End Class
