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
    ''' Shows the connection dialog, registers the chosen repository with the solution client and
    ''' adds it to the tree only if registration succeeds.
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

        ' The dialog is disposed in Finally even if it throws. The repository is read from it
        ' before disposal.
        Try
            MyForm.ShowDialog(Me)
            MyLoop = MyForm.DialogOk

            If MyLoop Then
                MyPowerPanelsRepository = CType(MyForm.Repository, PowerPanelsRepository)
            End If

        Finally

            MyLoop = Not MyForm Is Nothing
            If MyLoop Then
                MyForm.Dispose()
            End If

        End Try

        MyLoop = Not MyPowerPanelsRepository Is Nothing

        If MyLoop Then
            ' The server appears in the tree only after the solution client accepts it.
            MyRegistered = CType(Me.Caller.SolutionClient, SolutionClient).RegisterPowerPanelsRepository(MyPowerPanelsRepository, MyApplicationError)

            If MyRegistered Then
                Me.AddServer(MyPowerPanelsRepository)
            Else
                ' A failed registration with no error returned ends silently.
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
    ''' Signs in again on every call, even if the repository is already authenticated, and then
    ''' reloads its report groups.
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

        ' Only a node whose tag is exactly a PowerPanelsRepository is handled.
        MyLoop = Not (mvarSelectedNode.Tag.GetType() Is GetType(PowerPanelsRepository))

        If MyLoop Then Exit Sub

        MyPowerPanelsRepository = CType(mvarSelectedNode.Tag, PowerPanelsRepository)

        Me.Cursor = Cursors.WaitCursor

        ' The Try below catches every exception, so the status and cursor reset after it run on
        ' every path past this point.
        CType(Me.Caller, IStatusBar).SetPanelProgress("Connecting to the Report Server '" & MyPowerPanelsRepository.ServerName & "'", True)

        Try
            Dim MyAuthenticationError As ApplicationError = Nothing

            ' Authenticate User
            MyLoop = MyPowerPanelsRepository.AuthenticateUser(MyAuthenticationError)

            If MyLoop Then
                ' Children are cleared only after sign-in succeeds, so a failed sign-in keeps the
                ' nodes already shown.
                mvarSelectedNode.Nodes.Clear()

                Dim MyReportGroups As Global.PowerPanels.Repositories.ReportGroups = CType(MyPowerPanelsRepository.ReportGroups, Global.PowerPanels.Repositories.ReportGroups)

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

                ' With no groups, the placeholder keeps the expand sign so the node can be
                ' expanded later. Collapsing keeps it hidden.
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

        CType(Me.Caller, IStatusBar).SetPanelProgress("", False)

        Me.Cursor = Cursors.Default

    End Sub

#End Region

End Class
