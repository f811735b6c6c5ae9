' Lets the user choose a replacement data source and scan a solution's report tree, flagging
' report panels whose data source matches the one being searched for. The replace button stores
' the chosen source in mvarReplaceDataSource and shows its server, database and cube. The scan
' rebuilds the tree from the solution root with mvarFirstPass set, then selects the first node.
' AddFolders and AddFiles fill a node from the object in its Tag, and AddFiles passes each valid
' file to InitialiseSolutionFileObjects to add its panel nodes.
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection

Partial Public Class FormChangeDataSource
  Inherits C1.Win.C1Ribbon.C1RibbonForm

  Private Sub OnButtonReplaceConnection(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonReplaceConnection.Click

    Dim MyDataSource As DataSource = Nothing

    If Solution Is Nothing Then Exit Sub

    Dim MyClient As DataSourceClient = Solution.DataSourceClient
    If MyClient Is Nothing Then Exit Sub

    Using MyDialog As New DialogSelectDataSource(MyClient, Me.Caller.ImageList16, "MSOLAP", Me.Caller.ColorSchema, Me)
      MyDialog.ShowDialog(Me)
      ' A cancelled dialog, or one that returns no data source, leaves MyDataSource as Nothing, so
      ' the stored replacement and the text boxes keep their previous values.
      If MyDialog.DialogOk AndAlso MyDialog.DataSource IsNot Nothing Then
        MyDataSource = MyDialog.DataSource
      End If
    End Using

    If MyDataSource Is Nothing Then Exit Sub

    mvarReplaceDataSource = MyDataSource
    TextBoxReplaceServer.Text = MyDataSource.ServerName
    TextBoxReplaceDatabase.Text = MyDataSource.DatabaseName
    TextBoxReplaceCube.Text = MyDataSource.CubeName

  End Sub
  Private Sub OnButtonScan(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonScan.Click

    Dim MySolutionNode As TreeNode

    If Solution Is Nothing Then Exit Sub

    ' mvarFirstPass is True only while the tree is being rebuilt, and it is reset after EndUpdate.
    mvarFirstPass = True
    ' Clearing comes before BeginUpdate, so each scan starts from an empty tree.
    HsTreeView.TreeView.Nodes.Clear()
    HsTreeView.TreeView.BeginUpdate()
    MySolutionNode = HsTreeView.TreeView.Nodes.Add(Solution.DisplayName)
    MySolutionNode.SelectedImageIndex = 23
    MySolutionNode.ImageIndex = 23
    'tag data
    MySolutionNode.Tag = Solution
    ' This adds only the Reports folder under the root, and the folder carries a placeholder
    ' child.
    AddReports(Solution, MySolutionNode)
    HsTreeView.TreeView.ExpandAll()
    HsTreeView.TreeView.EndUpdate()
    mvarFirstPass = False
    ' The selection flag is cleared before SelectFirstNode, so the new tree starts with no node
    ' recorded as selected.
    mvarNodeSelected = False

    If HsTreeView.TreeView.Nodes.Count > 0 Then
      SelectFirstNode(HsTreeView.TreeView.Nodes)
    End If
    EnableControls()

  End Sub

#Region " Reports List "

  ''' <summary>
  ''' When the solution has no Reports folder, the root node is left without children.
  ''' </summary>
  Private Sub AddReports(ByVal MySolution As Solution, ByVal MySolutionNode As TreeNode)

    Dim MySolutionFolder As SolutionFolder = MySolution.Reports

    If MySolutionFolder IsNot Nothing Then

      ' The "_node_Dummy_" child gives the folder an expand sign before its real children are
      ' added.
      Dim MyFolderNode As New TreeNode(MySolutionFolder.DisplayName)
      MyFolderNode.SelectedImageIndex = 9
      MyFolderNode.ImageIndex = 9
      'tag data
      MyFolderNode.Tag = MySolutionFolder
      'dummy node
      MyFolderNode.Nodes.Add(New TreeNode("_node_Dummy_"))
      MySolutionNode.Nodes.Add(MyFolderNode)
    End If

  End Sub
  Private Sub AddFolders(ByVal MyParentNode As TreeNode)

    Dim SolutionFolder As SolutionFolders
    Dim RecursiveSolFolder As SolutionFolder
    Dim Node As TreeNode

    If MyParentNode.Tag Is Nothing Then Exit Sub

    SolutionFolder = Nothing

    ' The checks use exact types with GetType Is, so subclasses of Solution or SolutionFolder
    ' match neither case and the method adds nothing. A Solution tag is wrapped in a one-item
    ' collection holding its Reports folder.
    Select Case True
      Case (MyParentNode.Tag.GetType Is GetType(Solution))
        SolutionFolder = New SolutionFolders
        SolutionFolder.Add(CType(MyParentNode.Tag, Solution).Reports)
      Case (MyParentNode.Tag.GetType Is GetType(SolutionFolder))
        SolutionFolder = CType(MyParentNode.Tag, SolutionFolder).SolutionFolders
    End Select

    If SolutionFolder Is Nothing Then Exit Sub
    ' A missing or empty collection adds no nodes.
    If SolutionFolder.Count <= 0 Then Exit Sub

    For Each RecursiveSolFolder In SolutionFolder
      ' A folder that is not valid is skipped along with everything beneath it.
      If RecursiveSolFolder.IsValid Then
        Node = New TreeNode(RecursiveSolFolder.DisplayName)
        Node.SelectedImageIndex = 9
        Node.ImageIndex = 9
        'tag data
        Node.Tag = RecursiveSolFolder
        'Add dummy node
        Node.Nodes.Add(New TreeNode("_node_Dummy_"))
        '
        MyParentNode.Nodes.Add(Node)
      End If
    Next

  End Sub
  Private Sub AddFiles(ByVal MyParentNode As TreeNode)

    Dim SolutionFiles As SolutionFiles
    Dim SolutionFile As SolutionFile
    Dim Node As TreeNode

    If MyParentNode.Tag Is Nothing Then Exit Sub

    SolutionFiles = Nothing

    ' Only folder nodes supply files; a node tagged with the Solution gets none.
    If MyParentNode.Tag.GetType Is GetType(SolutionFolder) Then
      SolutionFiles = CType(MyParentNode.Tag, SolutionFolder).SolutionFiles
    End If

    If SolutionFiles Is Nothing Then Exit Sub
    If SolutionFiles.Count <= 0 Then Exit Sub

    'Add files
    For Each SolutionFile In SolutionFiles
      If SolutionFile.IsValid Then
        Node = New TreeNode(SolutionFile.Name)
        Node.SelectedImageIndex = 36
        Node.ImageIndex = 36
        'tag data
        Node.Tag = SolutionFile
        '
        MyParentNode.Nodes.Add(Node)
        '
        InitialiseSolutionFileObjects(Node, SolutionFile)
      End If
    Next
  End Sub
  ''' <summary>
  ''' Flattens sheet types, then group types, then panel types, adding one node directly under the
  ''' file node for each panel type whose Tag is set. Any exception is caught silently and ends the
  ''' listing for this file, and the nodes already added stay in the tree.
  ''' </summary>
  Private Sub InitialiseSolutionFileObjects(ByVal MyParentNode As TreeNode, ByVal MySolutionFile As SolutionFile)

    Try

      Dim MySheetTypes As ReportSheetTypes = MySolutionFile.ReportSheetTypes
      Dim MySheetType As ReportSheetType
      Dim MyGroupType As ReportGroupType
      Dim MyPanelType As ReportPanelType
      Dim MyPanel As ReportPanel
      Dim MyGroupNode As TreeNode
      Dim HasPanels As Boolean

      For Each MySheetType In MySheetTypes
        For Each MyGroupType In MySheetType.ReportGroupTypes
          '
          HasPanels = (MyGroupType.ReportPanelTypes IsNot Nothing AndAlso MyGroupType.ReportPanelTypes.Count > 0)
          If HasPanels Then
            For Each MyPanelType In MyGroupType.ReportPanelTypes
              If MyPanelType.Tag IsNot Nothing Then
                ' A panel type whose Tag is not exactly a ReportPanel still gets a node, but that
                ' node has no Tag and is never bolded.
                MyGroupNode = New TreeNode(MyPanelType.Text, 36, 36)
                If MyPanelType.Tag IsNot Nothing AndAlso MyPanelType.Tag.GetType Is GetType(ReportPanel) Then
                  MyPanel = CType(MyPanelType.Tag, ReportPanel)
                  'tag data
                  MyGroupNode.Tag = MyPanelType
                  If MyPanel.DataSource IsNot Nothing Then
                    ' HasPanels is reused here as the match flag, and this does not change the
                    ' panel loop that is already running. The match compares display names with
                    ' case-sensitive String.Equals, so a panel source named "Sales" does not match
                    ' a search source named "sales".
                    HasPanels = MyPanel.DataSource.DisplayName.Equals(mvarFindDataSource.DisplayName)
                    If HasPanels Then
                      ' Each matching node gets a new bold Font built from the tree's font and is
                      ' also checked.
                      Dim MyFont As New Font(HsTreeView.TreeView.Font, FontStyle.Bold)
                      MyGroupNode.NodeFont = MyFont
                      MyGroupNode.Checked = True
                    End If
                  End If
                End If
                '
                MyParentNode.Nodes.Add(MyGroupNode)
              End If
            Next
          End If
          '
        Next
      Next

    Catch ex As Exception
    End Try

  End Sub
#End Region

End Class
