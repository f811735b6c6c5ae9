' Part of a tree view of solutions that finds solution and data source client nodes in the tree,
' checks item names for characters not allowed in file paths, and passes report sheet types to
' Caller.Execute. Reports can come from a solution file or from the Tag of a clicked menu item.
' GetSolutionDataSourceClientNode builds on GetSolutionNode, so it finds nothing unless the
' solution node is found first. Nodes are recognised by the exact runtime type of their Tag, so a
' Tag whose type derives from Solution, SolutionClient or DataSourceClient does not match.
#If CONFIG <> "Basic" Then
Imports C1.Win.C1Chart
#End If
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
    Inherits TreeView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

    'Reference to solution file
    Friend Sub ExecuteExternalReport(ByRef MySolutionFile As SolutionFile)
        'Ext. reports are only available to solution client
        If (Not Me.SolutionClient Is Nothing) Then
            ' A missing solution file ends the call quietly, with no message.
            If (MySolutionFile Is Nothing) Then
                Exit Sub
            ElseIf MySolutionFile.ReportSheetTypes Is Nothing Then
                'Files without report sheet are not considered as external reports
            ElseIf MySolutionFile.ReportSheetTypes.Count <= 0 Then
                'Files that are not external reports are not considered
            Else
                ' The file name becomes the report name, and True is passed here, while
                ' OnNewDashboard passes False for the same argument.
                Me.Caller.Execute(MySolutionFile.ReportSheetTypes, MySolutionFile.Name, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing on every call.
    ''' </summary>
    Private Function GetDataSource() As Cydalio.Solutions.DataSource
        Return Nothing
    End Function

    Private Function GetSolutionNode(ByVal MySolution As Solution) As TreeNode
        Dim mySolutionNode As TreeNode = Nothing
        ' A Nodes collection that is Nothing or empty makes the search skip straight to returning
        ' Nothing.
        Dim CheckSolution As Boolean = (Me.Nodes Is Nothing)
        Dim myNode As TreeNode
        If (Not CheckSolution) Then
            'No nodes available
            If Me.Nodes.Count <= 0 Then CheckSolution = True
        End If
        If CheckSolution Then
            mySolutionNode = Nothing
        Else
            'A solution can be placed under a client node or on top level
            For Each myNode In Me.Nodes
                ' Nodes without a Tag are skipped, so GetType is never called on Nothing.
                Dim CheckGoing As Boolean = Not myNode.Tag Is Nothing
                Dim FoundObject As Boolean
                If CheckGoing Then
                    CheckGoing = (myNode.Tag.GetType Is GetType(SolutionClient))
                    If CheckGoing Then
                        If (Not myNode.Nodes Is Nothing) AndAlso (myNode.Nodes.Count > 0) Then
                            Dim ViewNode As TreeNode
                            ' Only one level below a client node is searched, so a solution nested
                            ' deeper is not found.
                            For Each ViewNode In myNode.Nodes
                                'Check if data is good
                                Dim CheckItem As Boolean = Not ViewNode.Tag Is Nothing
                                If CheckItem Then
                                    'Check if item is solution
                                    CheckItem = ViewNode.Tag.GetType Is GetType(Solution)
                                    If CheckItem Then
                                        'Check if solution is the one
                                        FoundObject = CType(ViewNode.Tag, Solution).DisplayName = MySolution.DisplayName
                                        If FoundObject Then
                                            Return ViewNode
                                        End If
                                    End If
                                End If
                            Next ViewNode
                        End If
                    ElseIf myNode.Tag.GetType Is GetType(Solution) Then
                        ' A solution can also sit at the top level, outside any client node.
                        FoundObject = CType(myNode.Tag, Solution).DisplayName = MySolution.DisplayName
                        If FoundObject Then
                            Return myNode
                        End If
                    End If
                End If
            Next myNode
        End If
        ' Reaching this line means no match was found, so the result is Nothing.
        Return mySolutionNode
    End Function


    Private Function GetSolutionDataSourceClientNode(ByVal MySolution As Solution) As TreeNode
        Dim mySolutionNode As TreeNode
        Dim myDataSourceNode As TreeNode = Nothing
        Dim CheckSolution As Boolean
        ' With no SolutionClient the result is Nothing, whatever the tree holds.
        If (Not Me.SolutionClient Is Nothing) Then
            mySolutionNode = GetSolutionNode(MySolution)
            CheckSolution = (Not mySolutionNode Is Nothing) AndAlso (Not mySolutionNode.Nodes Is Nothing) AndAlso (mySolutionNode.Nodes.Count > 0)
            If CheckSolution Then
                Dim myNode As TreeNode
                ' Returns the first child whose Tag is exactly a DataSourceClient and ignores any
                ' later ones.
                For Each myNode In mySolutionNode.Nodes
                    CheckSolution = Not myNode.Tag Is Nothing
                    If CheckSolution Then
                        'Check if item is data source client
                        CheckSolution = (myNode.Tag.GetType Is GetType(DataSourceClient))
                        If CheckSolution Then
                            myDataSourceNode = myNode
                            Exit For
                        End If
                    End If
                Next myNode
            End If
        End If
        Return myDataSourceNode
    End Function

    Private Function CheckItemName(ByVal MyCheckName As String, Optional ByVal MyFireMessage As Boolean = True) As Boolean
        'Check for invalid characters
        CheckItemName = Trim(MyCheckName).IndexOfAny(New Char() {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}) = -1
        ' Trim only removes outer spaces, so for "a:b" IndexOfAny returns 1 and the name is
        ' rejected, while " ab " passes.
        If Not CheckItemName Then
            ' Passing False lets a caller validate a name without showing the message box.
            If (MyFireMessage) Then
                MessageBox.Show("Invalid item name." & Chr(13) & _
                "Since item naming is strictly followed." & _
                         "Item cannot contain any of the following character." & Chr(13) & _
                           "The invalid characters are: '\','/', ':', '*','?','" & Chr(34) & "','<','>',|'", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            CheckItemName = False
        End If
    End Function


    Private Sub OnNewDashboard(ByVal MySender As Object, ByVal e As EventArgs)
        Dim myMenuItem As ToolStripMenuItem
        Dim myReportSheet As ReportSheetTypes
        ' The handler does nothing unless the sender is exactly a ToolStripMenuItem whose Tag is a
        ' ReportSheetTypes.
        Dim CheckItem As Boolean = MySender Is Nothing
        If CheckItem Then
        ElseIf Not MySender.GetType Is GetType(ToolStripMenuItem) Then
        Else
            myMenuItem = CType(MySender, ToolStripMenuItem)
            CheckItem = (myMenuItem.Tag Is Nothing)
            If CheckItem Then
            ElseIf Not myMenuItem.Tag.GetType Is GetType(ReportSheetTypes) Then
            Else
                myReportSheet = CType(myMenuItem.Tag, ReportSheetTypes)
                ' The menu item's text becomes the report name, and False is passed where
                ' ExecuteExternalReport passes True.
                Me.Caller.Execute(myReportSheet, myMenuItem.Text, False)
            End If
        End If
    End Sub

End Class
