' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from RepositorySource.5.vb.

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

        ' Clearing first drops the placeholder and any earlier children, so expanding the same
        ' node again rebuilds its list without duplicates.
        MyParentNode.Nodes.Clear()

        Select Case True
            ' The type check is exact, so a subclass of either type matches no case and the node
            ' stays empty after the clear above.
            Case MyParentNode.Tag.GetType() Is GetType(PowerPanelsRepository)
                MyPowerPanelsRepository = CType(MyParentNode.Tag, PowerPanelsRepository)

                ' Sign-in runs only on the first expansion. Later expansions read ReportGroups
                ' from the repository without signing in again.
                MyLoop = Not MyPowerPanelsRepository.Authenticated

                If MyLoop Then
                    MyApplicationError = Nothing
                    MyCredentials = Nothing

                    Try
                        ' Authenticate User
                        MyLoop = MyPowerPanelsRepository.AuthenticateUser(MyApplicationError)
                        ' If sign-in fails, nothing is added here, and the check after this block
                        ' puts the placeholder back.
                        If MyLoop Then

                            ' As this is an internal function, this is the parent level.
                            Dim MyAuthenticatedGroups As Global.PowerPanels.Repositories.ReportGroups = CType(MyPowerPanelsRepository.ReportGroups, Global.PowerPanels.Repositories.ReportGroups)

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

                                    ' The placeholder child gives the group an expand sign. This
                                    ' method replaces it with the real children when that group is
                                    ' expanded.
                                    MyRepositoryGroupNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                Next

                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    MyReportGroups = CType(MyPowerPanelsRepository.ReportGroups, Global.PowerPanels.Repositories.ReportGroups)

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

                ' An empty repository keeps a placeholder and is collapsed, so the user can expand
                ' it again to retry sign-in or reload.
                MyLoop = MyParentNode.Nodes.Count = 0

                If MyLoop Then
                    MyParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    MyParentNode.Collapse()
                End If

            ' Subgroups are added before reports, so they list first. Unlike a repository, an
            ' empty group is left with no children.
            Case MyParentNode.Tag.GetType() Is GetType(Global.PowerPanels.Repositories.ReportGroup)
                MyParentGroup = CType(MyParentNode.Tag, Global.PowerPanels.Repositories.ReportGroup)

                MyChildGroups = CType(MyParentGroup.ReportGroups, Global.PowerPanels.Repositories.ReportGroups)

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
                        ' Reports are leaves, so they get no placeholder child.
                        MyReportNode.ImageIndex = 36
                        MyReportNode.SelectedImageIndex = 36
                        MyReportNode.Tag = MyReport

                        ' Add this node to parent node
                        MyParentNode.Nodes.Add(MyReportNode)
                    Next
                End If
        End Select
    End Sub

End Class
