' Shows solutions in a tree and finds the node for a given solution folder or file path. Both
' finders walk the tree depth-first. They expand each node whose location is a case-insensitive
' prefix of the target. A folder that still holds only the "_node_Dummy_" placeholder is filled
' through AddFolders and AddFiles before it is expanded. The shared field mvarFindNode holds the
' match, and once it is set the recursion stops at every level. AddReports and AddDataSources
' build the children under a solution node.
Imports Cydalio.Solutions
Imports Cydalio.Common

Partial Public Class SolutionSource
    Inherits TreeView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

#Region "Private storage"
#End Region

#Region "Public functions"
    ''' <summary>
    ''' Only a SolutionFolder source leads to any action. This method never clears mvarFindNode
    ''' itself, so if a match is left over from an earlier search, a new call returns at once.
    ''' </summary>
    Private Sub FindTreeNode(ByVal MySource As Object, Optional ByVal MyNodes As TreeNodeCollection = Nothing)
        If MySource Is Nothing Then Exit Sub

        If mvarFindNode IsNot Nothing Then
            Exit Sub
        End If

        If MyNodes Is Nothing Then
            MyNodes = Me.Nodes
        End If

        For Each MyNode As TreeNode In MyNodes
            If MyNode.Tag IsNot Nothing Then
                ' Select Case True runs the first case whose test is true. The tests compare exact
                ' types, so a derived type matches none of them.
                Select Case True
                    Case MySource.GetType Is GetType(DataSource)

                    Case MySource.GetType Is GetType(SolutionFolder)
                        If MyNode.Tag.GetType Is GetType(Solution) Then
                            Dim MySolutionPath As String = CType(MyNode.Tag, Solution).DisplayLocation
                            Dim MyFolder As String = CType(MySource, SolutionFolder).DisplayLocation

                            ' Example: with a solution at "C:\Sol" and a target folder
                            ' "C:\Sol\Reports", the lowercase prefix test passes and the solution
                            ' node is opened so the search can reach its descendants.
                            If MyFolder.ToLower.StartsWith(MySolutionPath.ToLower) Then
                                If Not MyNode.IsExpanded Then
                                    MyNode.Expand()
                                End If
                            End If
                        ElseIf MyNode.Tag.GetType Is GetType(SolutionFolder) Then
                            Dim MySolutionFolder As String = CType(MyNode.Tag, SolutionFolder).DisplayLocation
                            Dim MyFolder As String = CType(MySource, SolutionFolder).DisplayLocation

                            If MyFolder.ToLower.Equals(MySolutionFolder.ToLower) Then
                                If Not MyNode.IsExpanded Then
                                    ' A folder whose only child is the placeholder has not been
                                    ' loaded yet. Replacing the placeholder with real folders and
                                    ' files lets the recursion below go into real children instead
                                    ' of the dummy node.
                                    If MyNode.Nodes.Count = 1 AndAlso MyNode.Nodes(0).Text.Equals("_node_Dummy_") Then
                                        MyNode.Nodes.Clear()
                                        AddFolders(MyNode)
                                        AddFiles(MyNode)
                                    End If

                                    MyNode.Expand()
                                End If

                                ' Storing the match ends this loop. Through the checks on
                                ' mvarFindNode, it also stops every outer level of the recursion.
                                mvarFindNode = MyNode

                                Exit For
                            ElseIf MyFolder.ToLower.StartsWith(MySolutionFolder.ToLower) Then
                                If Not MyNode.IsExpanded Then
                                    If MyNode.Nodes.Count = 1 AndAlso MyNode.Nodes(0).Text.Equals("_node_Dummy_") Then
                                        MyNode.Nodes.Clear()
                                        AddFolders(MyNode)
                                        AddFiles(MyNode)
                                    End If

                                    MyNode.Expand()
                                End If
                            End If
                        End If
                    Case MySource.GetType Is GetType(SolutionFile)

                End Select
            End If

            ' The search only goes deeper while nothing has been found.
            If MyNode.Nodes.Count > 0 AndAlso mvarFindNode Is Nothing Then
                FindTreeNode(MySource, MyNode.Nodes)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does the same walk as FindTreeNode but is keyed by a path string and branches on each node's
    ''' tag type. Solution and folder nodes on the path are opened and loaded on the way down.
    ''' </summary>
    Friend Sub FindSolutionFileNode(ByVal MySource As String, Optional ByVal MyNodes As TreeNodeCollection = Nothing)
        If MySource Is Nothing Then Exit Sub
        ' A search from the top starts afresh; the file found is also the tree's selected node, which its callers read.
        If MyNodes Is Nothing Then mvarFindNode = Nothing

        If mvarFindNode IsNot Nothing Then
            Exit Sub
        End If

        If MyNodes Is Nothing Then
            MyNodes = Me.Nodes
        End If

        For Each MyNode As TreeNode In MyNodes
            If MyNode.Tag IsNot Nothing Then
                Select Case True
                    Case MyNode.Tag.GetType Is GetType(Solution)
                        Dim MySolutionPath As String = CType(MyNode.Tag, Solution).DisplayLocation

                        If MySource.ToLower.StartsWith(MySolutionPath.ToLower) Then
                            If Not MyNode.IsExpanded Then
                                MyNode.Expand()
                            End If
                        End If
                    Case MyNode.Tag.GetType Is GetType(SolutionFolder)
                        Dim MyFolder As String = CType(MyNode.Tag, SolutionFolder).DisplayLocation

                        ' Example: with the target "C:\Sol\A\b.txt", a folder at "C:\Sol\A" passes
                        ' this test and is opened, while a folder at "C:\Sol\B" does not.
                        If MySource.ToLower.StartsWith(MyFolder.ToLower) Then
                            If Not MyNode.IsExpanded Then
                                If MyNode.Nodes.Count = 1 AndAlso MyNode.Nodes(0).Text.Equals("_node_Dummy_") Then
                                    MyNode.Nodes.Clear()
                                    AddFolders(MyNode)
                                    AddFiles(MyNode)
                                End If

                                MyNode.Expand()
                            End If
                        End If
                    Case MyNode.Tag.GetType Is GetType(SolutionFile)
                        Dim MySolutionFile As String = CType(MyNode.Tag, SolutionFile).FullName

                        ' The match is a case-insensitive prefix test of the target against the
                        ' file's full name. Setting mvarFindNode here stops any deeper recursion.
                        If MySource.ToLower.StartsWith(MySolutionFile.ToLower) Then
                            mvarFindNode = MyNode
                            Me.SelectedNode = MyNode
                        End If
                End Select
            End If

            If MyNode.Nodes.Count > 0 AndAlso mvarFindNode Is Nothing Then
                FindSolutionFileNode(MySource, MyNode.Nodes)
            End If
        Next
    End Sub
#End Region

#Region "Private procedures"

    ''' <summary>
    ''' Adds nothing when the solution has no Reports folder. The placeholder child gives the node
    ''' an expander, and it is what the finders check for before loading the real folders and files.
    ''' </summary>
    Private Sub AddReports(MySolution As Solution, MySolutionNode As TreeNode)
        Dim RootFolder As SolutionFolder = MySolution.Reports
        Dim MyNode As TreeNode = Nothing

        If RootFolder IsNot Nothing Then
            MyNode = New TreeNode(RootFolder.DisplayName)

            ' Index 9 is used for both the normal and the selected image, so the icon does not
            ' change when the node is selected.
            MyNode.ImageIndex = 9
            MyNode.SelectedImageIndex = 9

            MyNode.Tag = RootFolder

            MyNode.Nodes.Add(New TreeNode("_node_Dummy_"))

            MySolutionNode.Nodes.Add(MyNode)
        End If
    End Sub

    ''' <summary>
    ''' Without a data-source client, no node is added. Otherwise a "Data sources" group node is
    ''' tagged with the client and gets one child per data source, each with image index 6. These
    ''' children are added at once, so no placeholder is needed.
    ''' </summary>
    Private Sub AddDataSources(MySolution As Solution, MySolutionNode As TreeNode)
        If MySolution.DataSourceClient Is Nothing Then Exit Sub

        Dim MyNodes As DataSources = MySolution.DataSourceClient.DataSources
        Dim MyNode As TreeNode = New TreeNode("Data sources")
        MyNode.ImageIndex = 9
        MyNode.SelectedImageIndex = 9

        MyNode.Tag = MySolution.DataSourceClient

        MySolutionNode.Nodes.Add(MyNode)

        For Each MyDataSource As DataSource In MyNodes
            Dim MySubNode As TreeNode = MyNode.Nodes.Add(MyDataSource.DisplayName)
            MySubNode.ImageIndex = 6
            MySubNode.SelectedImageIndex = 6

            MySubNode.Tag = MyDataSource
        Next
    End Sub
#End Region

End Class
