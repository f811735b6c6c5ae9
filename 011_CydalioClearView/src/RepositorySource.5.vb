' Fills a repository tree view on demand. Group nodes get a "_node_Dummy_" placeholder child so
' they show an expand sign, and expanding a node clears it and loads the real children from the
' object in its Tag. The registration path opens a connection dialog, registers the returned
' repository with the solution client, and only then passes it to AddServer. The Connect menu
' authenticates the selected repository node and fills in its top-level groups. Every branch is
' chosen by the exact runtime type of a node's Tag, with images 9 and 10 for groups and 36 for
' reports.
Imports System.Windows.Forms.TreeView
Imports C1.Win.C1Command
Imports Cydalio.Common.Utility

Imports System.Xml.XmlWriter
Imports System.Xml.XmlTextWriter
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.ReportingServices
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Solutions
Imports PowerPanels.Repositories
Imports System.Net

Imports C1.Win.C1FlexGrid

Imports Cydalio.Win.OLAP.Design
Imports Cydalio.Win.Repository
Imports Cydalio.Common.Validations
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls


Partial Public Class RepositorySource
    Inherits TreeView

#Region "Methods"


    ''' <summary>
    ''' Rebuilds the children of one node from its Tag. It handles a repository node (top-level
    ''' groups) and a group node (subgroups followed by reports), and leaves the node untouched when
    ''' the node or its Tag is Nothing.
    ''' </summary>
    Private Sub AddReportGroupsAndReports(ByVal MyParentNode As TreeNode)
        Dim MyPowerPanelsRepository As PowerPanelsRepository
        Dim MyApplicationError As ApplicationError
        Dim MyRepositoryGroupNode As TreeNode
        Dim MyRepositoryGroup As Global.PowerPanels.Repositories.ReportGroup
        Dim MyReportGroups As Global.PowerPanels.Repositories.ReportGroups
        Dim MyReportGroupNode As TreeNode
        Dim MyReportGroup As Global.PowerPanels.Repositories.ReportGroup
        Dim MyParentGroup As Global.PowerPanels.Repositories.ReportGroup
        Dim MyChildGroups As Global.PowerPanels.Repositories.ReportGroups
        Dim MyReports As Reports
        Dim MyChildGroupNode As TreeNode
        Dim MyChildGroup As Global.PowerPanels.Repositories.ReportGroup
        Dim MyReportNode As TreeNode
        Dim MyReport As Report
        Dim MyLoop As Boolean
        Dim MyCredentials As ICredentials

        MyLoop = MyParentNode Is Nothing

        If MyLoop Then Exit Sub

        MyLoop = MyParentNode.Tag Is Nothing

        If MyLoop Then Exit Sub

        ' Clearing first drops the placeholder and anything loaded earlier, so expanding the node
        ' again rebuilds its children instead of appending duplicates.
        MyParentNode.Nodes.Clear()

        Select Case True
            ' The comparison uses GetType equality, not TypeOf. A Tag whose type derives from
            ' these classes matches neither case, and the node keeps no children after the clear
            ' above.
            Case MyParentNode.Tag.GetType() Is GetType(PowerPanelsRepository)
                MyPowerPanelsRepository = CType(MyParentNode.Tag, PowerPanelsRepository)

                ' Authentication is attempted only when the repository reports it is not yet
                ' authenticated; an authenticated repository goes straight to its ReportGroups.
                MyLoop = Not MyPowerPanelsRepository.Authenticated

                If MyLoop Then
                    MyApplicationError = Nothing
                    MyCredentials = Nothing

                    ' Any exception thrown during authentication or loading is discarded here, and
                    ' control still reaches the empty-node check below.
                    Try
                        ' Authenticate User
                        MyLoop = MyPowerPanelsRepository.AuthenticateUser(MyApplicationError)
                        If MyLoop Then

                            ' As this is an internal function, this is the parent level.
                            Dim MyAuthenticatedGroups As Global.PowerPanels.Repositories.ReportGroups = MyPowerPanelsRepository.ReportGroups

                            MyLoop = Not (MyAuthenticatedGroups Is Nothing) AndAlso MyAuthenticatedGroups.Count > 0

                            If MyLoop Then

                                For Each MyRepositoryGroup In MyAuthenticatedGroups
                                    'Add parent node, and also add a dummy node to address the + and - signs of parent node
                                    MyRepositoryGroupNode = New TreeNode(MyRepositoryGroup.ToString)
                                    MyRepositoryGroupNode.ImageIndex = 9
                                    MyRepositoryGroupNode.SelectedImageIndex = 10
                                    MyRepositoryGroupNode.Tag = MyRepositoryGroup

                                    ' Add this node to parent node
                                    MyParentNode.Nodes.Add(MyRepositoryGroupNode)

                                    ' The placeholder makes the TreeView draw a plus sign without
                                    ' fetching anything yet; the real children replace it when
                                    ' this group is passed back in and cleared.
                                    MyRepositoryGroupNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                Next

                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    MyReportGroups = MyPowerPanelsRepository.ReportGroups

                    For Each MyReportGroup In MyReportGroups
                        'Add parent node, and also add a dummy node to address the + and - signs of parent node
                        MyReportGroupNode = New TreeNode(MyReportGroup.ToString)
                        MyReportGroupNode.ImageIndex = 9
                        MyReportGroupNode.SelectedImageIndex = 10
                        MyReportGroupNode.Tag = MyReportGroup

                        ' Add this node to parent node
                        MyParentNode.Nodes.Add(MyReportGroupNode)

                        MyReportGroupNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    Next
                End If

                ' When nothing was added (authentication failed, an exception was swallowed, or
                ' there are no groups), the placeholder is put back and the node collapsed, so the
                ' user can expand it again to retry.
                MyLoop = MyParentNode.Nodes.Count = 0

                If MyLoop Then
                    MyParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    MyParentNode.Collapse()
                End If

            ' A group node gets its subgroups first, each expandable through a placeholder, and
            ' then its reports.
            Case MyParentNode.Tag.GetType() Is GetType(Global.PowerPanels.Repositories.ReportGroup)
                MyParentGroup = CType(MyParentNode.Tag, Global.PowerPanels.Repositories.ReportGroup)

                MyChildGroups = MyParentGroup.ReportGroups

                MyLoop = Not (MyChildGroups Is Nothing) AndAlso MyChildGroups.Count > 0

                If MyLoop Then
                    For Each MyChildGroup In MyChildGroups
                        MyChildGroupNode = New TreeNode(MyChildGroup.ToString)
                        MyChildGroupNode.ImageIndex = 9
                        MyChildGroupNode.SelectedImageIndex = 10
                        MyChildGroupNode.Tag = MyChildGroup

                        ' Add this node to parent node
                        MyParentNode.Nodes.Add(MyChildGroupNode)

                        MyChildGroupNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    Next
                End If

                ' Get reports for this group
                MyReports = CType(MyParentGroup.Reports, Reports)

                MyLoop = Not (MyReports Is Nothing) AndAlso MyReports.Count > 0

                If MyLoop Then
                    For Each MyReport In MyReports
                        MyReportNode = New TreeNode(MyReport.ToString)
                        ' Reports are leaves: they use the same image whether selected or not and
                        ' get no placeholder child.
                        MyReportNode.ImageIndex = 36
                        MyReportNode.SelectedImageIndex = 36
                        MyReportNode.Tag = MyReport

                        ' Add this node to parent node
                        MyParentNode.Nodes.Add(MyReportNode)
                    Next
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Lets the user pick a repository in a dialog and register it. The tree gets the repository
    ''' only when registration succeeds.
    ''' </summary>
    Friend Sub RegisterPowerPanelsRepository()
        Dim MyApplicationError As ApplicationError
        Dim MyPowerPanelsRepository As PowerPanelsRepository
        Dim MyForm As FormConnectToRepository
        Dim MyLoop As Boolean
        Dim MyRegistered As Boolean

        MyPowerPanelsRepository = Nothing
        MyApplicationError = Nothing

        MyForm = New FormConnectToRepository(Me.Caller.ImageList16, Me.Caller.ColorSchema)

        Try
            ' The repository is read only when the dialog reports DialogOk; cancelling leaves it
            ' Nothing, and the method then does nothing more.
            MyForm.ShowDialog(Me)
            MyLoop = MyForm.DialogOk

            If MyLoop Then
                MyPowerPanelsRepository = MyForm.Repository
            End If

        Finally

            ' Runs in Finally, so the dialog is disposed even when ShowDialog or reading the
            ' result throws.
            MyLoop = Not MyForm Is Nothing
            If MyLoop Then
                MyForm.Dispose()
            End If

        End Try

        MyLoop = Not MyPowerPanelsRepository Is Nothing

        If MyLoop Then
            ' Registration goes through the caller's SolutionClient, and AddServer is called only
            ' when it returns True.
            MyRegistered = Me.Caller.SolutionClient.RegisterPowerPanelsRepository(MyPowerPanelsRepository, MyApplicationError)

            If MyRegistered Then
                Me.AddServer(MyPowerPanelsRepository)
            Else
                ' On failure a message box is shown only if an ApplicationError was filled in; a
                ' False result without an error object passes silently.
                MyRegistered = Not MyApplicationError Is Nothing

                If MyRegistered Then
                    MessageBox.Show(MyApplicationError.Description, MyApplicationError.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If

    End Sub

    Private Sub OnMenuRegister(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuRegister.Click
        Me.RegisterPowerPanelsRepository()
    End Sub

    ''' <summary>
    ''' Connects the repository behind the currently selected node. It does nothing unless that
    ''' node's Tag is exactly a PowerPanelsRepository.
    ''' </summary>
    Private Sub OnMenuConnect(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuConnect.Click
        Dim MyPowerPanelsRepository As PowerPanelsRepository
        Dim MyLoop As Boolean

        Dim MyApplicationError As ApplicationError = Nothing
        Dim MyCredentials As ICredentials = Nothing

        MyLoop = mvarSelectedNode Is Nothing

        If MyLoop Then Exit Sub

        MyLoop = mvarSelectedNode.Tag Is Nothing

        If MyLoop Then Exit Sub

        MyLoop = Not (mvarSelectedNode.Tag.GetType() Is GetType(PowerPanelsRepository))

        If MyLoop Then Exit Sub

        MyPowerPanelsRepository = CType(mvarSelectedNode.Tag, PowerPanelsRepository)

        ' The wait cursor and progress text are set before the Try and reset after it. Because
        ' exceptions are swallowed inside, both are restored even when connecting throws.
        Me.Cursor = Cursors.WaitCursor

        Me.Caller.SetPanelProgress("Connecting to the Report Server '" & MyPowerPanelsRepository.ServerName & "'", True)

        Try
            Dim MyAuthenticationError As ApplicationError = Nothing

            ' Authenticate User
            MyLoop = MyPowerPanelsRepository.AuthenticateUser(MyAuthenticationError)

            If MyLoop Then
                ' Children are cleared only after authentication succeeds, so a failed connect
                ' leaves the node's existing children and expand state as they were.
                mvarSelectedNode.Nodes.Clear()

                Dim MyReportGroups As Global.PowerPanels.Repositories.ReportGroups = MyPowerPanelsRepository.ReportGroups

                MyLoop = Not (MyReportGroups Is Nothing) AndAlso MyReportGroups.Count > 0

                If MyLoop Then

                    Dim MyReportGroup As Global.PowerPanels.Repositories.ReportGroup
                    Dim MyReportGroupNode As TreeNode

                    For Each MyReportGroup In MyReportGroups
                        'Add parent node, and also add a dummy node to address the + and - signs of parent node
                        MyReportGroupNode = New TreeNode(MyReportGroup.ToString)
                        MyReportGroupNode.ImageIndex = 9
                        MyReportGroupNode.SelectedImageIndex = 10
                        MyReportGroupNode.Tag = MyReportGroup

                        ' Add this node to parent node
                        mvarSelectedNode.Nodes.Add(MyReportGroupNode)

                        MyReportGroupNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    Next

                End If

                ' A node with loaded groups is expanded; an empty one gets its placeholder back
                ' and is collapsed so it still shows an expand sign for a later attempt.
                MyLoop = mvarSelectedNode.Nodes.Count > 0

                If MyLoop Then
                    mvarSelectedNode.Expand()
                Else
                    mvarSelectedNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    mvarSelectedNode.Collapse()
                End If

            End If
        Catch ex As Exception
        End Try

        Me.Caller.SetPanelProgress("", False)

        Me.Cursor = Cursors.Default

    End Sub

#End Region

End Class
