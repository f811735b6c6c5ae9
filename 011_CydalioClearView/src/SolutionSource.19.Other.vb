' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SolutionSource.19.vb.

Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Chart
Imports Cydalio.Dashboard
Imports Cydalio.Dimensional
Imports Cydalio.Grid
Imports Cydalio.Library
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions
Imports Cydalio.Sql
Imports Cydalio.Systems
Imports Cydalio.Win.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Dimensional
Imports Cydalio.Win.SQL
Imports DNA.MainModule
Imports MakeDimCubeSrv
Imports Lormetro.Client
Imports Lormetro.Core

Partial Public Class SolutionSource

    Private Function GetSolutionReportsFolder(ByVal MySolution As Solution) As TreeNode
        Dim mySolutionNode As TreeNode
        Dim myReportFolderNode As TreeNode = Nothing
        Dim CheckSolution As Boolean
        mySolutionNode = GetSolutionNode(MySolution)
        CheckSolution = (Not mySolutionNode Is Nothing) AndAlso (Not mySolutionNode.Nodes Is Nothing) AndAlso (mySolutionNode.Nodes.Count > 0)
        If CheckSolution Then
            Dim myNode As TreeNode
            For Each myNode In mySolutionNode.Nodes
                'Check if data is good
                Dim CheckItem As Boolean = Not myNode.Tag Is Nothing
                If CheckItem Then
                    'Check if item is folder
                    CheckItem = (myNode.Tag.GetType Is GetType(SolutionFolder))
                    If (CheckItem) Then
                        ' Only the first folder of type Reports under the solution is returned;
                        ' any later one is ignored.
                        CheckItem = CType(myNode.Tag, SolutionFolder).FolderType = SolutionFolderType.Reports
                        If CheckItem Then
                            myReportFolderNode = myNode
                            Exit For
                        End If
                    End If
                End If
            Next myNode
        End If
        Return myReportFolderNode
    End Function

    Friend Function GetSolutionFile(ByVal MySolutionLocation As String, ByVal MySolutionFile As String) As SolutionFile
        GetSolutionFile = Nothing
        Dim mySolution As Solution
        Dim CheckSolution As Boolean = String.IsNullOrEmpty(MySolutionLocation)
        Dim mySolutionNode As TreeNode
        If CheckSolution Then
        ElseIf String.IsNullOrEmpty(MySolutionFile) Then
        Else
            ' The solution is looked up by its location string; a Nothing result is handled below
            ' rather than raised.
            mySolution = CType(Me.Repository.Solutions.Item(MySolutionLocation), Solution)
            CheckSolution = mySolution Is Nothing
            If CheckSolution Then
                'This can happened when solution db is shifted from home to office
            Else
                mySolutionNode = GetSolutionFilesFolder(mySolution)
                Dim CheckNode As Boolean = mySolutionNode Is Nothing
                If CheckNode Then
                    Exit Function
                ElseIf mySolutionNode.Tag Is Nothing Then
                ElseIf Not mySolutionNode.Tag.GetType Is GetType(SolutionFolder) Then
                Else
                    CheckNode = (Not mySolutionNode.Nodes Is Nothing) AndAlso (mySolutionNode.Nodes.Count > 0)
                    If Not CheckNode Then
                        'Solution might be empty without items or no location
                    Else
                        'Check if the folder still holds its placeholder node
                        CheckNode = mySolutionNode.Nodes(0).Name = "_node_Dummy_"
                        If CheckNode Then
                            ' The placeholder must be removed before adding real children, or it
                            ' would stay listed beside them.
                            mySolutionNode.Nodes.Clear()
                            ' Subfolders are added before files, so folders are listed above files
                            ' in the tree.
                            AddFolderNodes(mySolutionNode)
                            AddFileNodes(mySolutionNode)
                        End If
                    End If
                End If
            End If
        End If
    End Function

End Class
