' Handles two context-menu commands of the repository tree and inserts report nodes into it. Each
' command reads the selected node's Tag, matched by its exact runtime type, to decide what it acts
' on. It then shows a modal dialog built from that object plus the caller's image list and color
' schema, and acts only when the dialog reports DialogOk. AddReport relies on FindParentNode
' leaving its result in the shared mvarFindNode field, which it clears first. It also relies on
' AddReportGroupsAndReports replacing a placeholder child before nodes are compared.
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Win.Repository
Imports PowerPanels.Repositories

Imports System.Windows.Forms

Partial Public Class RepositorySource
    Inherits TreeView

    ''' <summary>
    ''' Creates a report group under either a repository node or an existing group node; any other
    ''' Tag type, or no selection, does nothing. The new group reaches the tree through
    ''' AddReportGroup only when the dialog was confirmed.
    ''' </summary>
    Private Sub OnMenuNewReportGroup(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuNewReportGroup.Click
        Dim myError As ApplicationError = Nothing
        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        Select Case True
            ' GetType() Is compares exact types, so an object of a class derived from
            ' PowerPanelsRepository would not match this case.
            Case Me.SelectedNode.Tag.GetType() Is GetType(PowerPanelsRepository)
                Dim newReportGroup As ReportGroup = Nothing
                Dim myNewGroup As New FormRepositoryReportGroup(CType(Me.SelectedNode.Tag, PowerPanelsRepository), Me.Caller.ImageList16, Me.Caller.ColorSchema)
                Try
                    myNewGroup.ShowDialog()
                    If myNewGroup.DialogOk Then newReportGroup = myNewGroup.ReportGroup
                    myNewGroup.Close()
                Finally
                    ' The Finally block runs even if the dialog throws, so the form is released on
                    ' every path; its ReportGroup was already read above.
                    If Not myNewGroup Is Nothing Then
                        myNewGroup.Dispose()
                    End If
                End Try
                If (Not newReportGroup Is Nothing) Then AddReportGroup(newReportGroup)
            Case Me.SelectedNode.Tag.GetType() Is GetType(ReportGroup)
                Dim newReportGroup As ReportGroup = Nothing
                Dim parentReportGroup As ReportGroup = Nothing
                Dim selectedReportGroup As ReportGroup = CType(Me.SelectedNode.Tag, ReportGroup)
                ' Here the form is built from the selected group rather than from a repository.
                Dim myNewGroup As New FormRepositoryReportGroup(selectedReportGroup, Me.Caller.ImageList16, Me.Caller.ColorSchema)
                Try
                    myNewGroup.ShowDialog()
                    If myNewGroup.DialogOk Then
                        newReportGroup = myNewGroup.ReportGroup
                        parentReportGroup = myNewGroup.ParentGroup
                    End If
                    myNewGroup.Close()
                Finally
                    If Not myNewGroup Is Nothing Then
                        myNewGroup.Dispose()
                    End If
                End Try
                If (Not newReportGroup Is Nothing) Then AddReportGroup(newReportGroup)
        End Select
    End Sub

    ''' <summary>
    ''' Grants access to a report for users and user groups picked in a dialog. The repository comes
    ''' from the selected report or report group; if neither applies, the method returns before any
    ''' dialog is shown.
    ''' </summary>
    Private Sub OnMenuShareWith(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuShareWith.Click
        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub

        Dim myRepository As PowerPanelsRepository = Nothing
        Dim MyReport As Report = Nothing
        Dim MyReportGroup As ReportGroup = Nothing
        Select Case True
            Case Me.SelectedNode.Tag.GetType() Is GetType(ReportGroup)
                MyReportGroup = CType(Me.SelectedNode.Tag, ReportGroup)
                myRepository = MyReportGroup.Repository
            Case Me.SelectedNode.Tag.GetType() Is GetType(Report)
                MyReport = CType(Me.SelectedNode.Tag, Report)
                myRepository = MyReport.Repository
        End Select
        If myRepository Is Nothing Then Exit Sub

        Dim selectedObjects As List(Of Object) = Nothing
        Dim myNewUserGroup As FormSelectRepositoryUserOrUserGroup = New FormSelectRepositoryUserOrUserGroup(myRepository, Me.Caller.ImageList16, Me.Caller.ColorSchema)
        Try
            myNewUserGroup.ShowDialog(Me)
            If myNewUserGroup.DialogOk Then selectedObjects = myNewUserGroup.SelectedObjects
        Finally
            If Not myNewUserGroup Is Nothing Then
                myNewUserGroup.Dispose()
            End If
        End Try

        If selectedObjects Is Nothing Then Exit Sub
        ' A confirmed dialog with an empty selection also ends here.
        If selectedObjects.Count <= 0 Then Exit Sub

        Dim myError As ApplicationError = Nothing
        ' Only a selected report receives permissions here; with a report group selected, nothing
        ' further happens.
        If Not MyReport Is Nothing Then
            For Each myUserOrUserGroup As Object In selectedObjects
                ' Entries that are neither exactly UserGroup nor User match no case and are passed
                ' over.
                Select Case True
                    Case myUserOrUserGroup.GetType() Is GetType(UserGroup)
                        MyReport.AddReportPermissionToUserGroup(CType(myUserOrUserGroup, UserGroup), myError)
                    Case myUserOrUserGroup.GetType() Is GetType(User)
                        MyReport.AddReportPermissionToUser(CType(myUserOrUserGroup, User), myError)
                End Select
                ' Each failure is shown, and myError is reset so the next entry starts with no
                ' error and the loop goes on through the rest of the selection.
                If Not myError Is Nothing Then
                    MessageBox.Show(myError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    myError = Nothing
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds a node for MyReport under the tree node of MyReportGroup unless a node with the same
    ''' ObjectGUID is already there. Nothing is added when the group, its Reports collection or its
    ''' node is missing.
    ''' </summary>
    Friend Sub AddReport(ByVal MyReportGroup As ReportGroup, ByVal MyReport As Report)
        Dim myReportFound As Boolean
        Dim myNode As TreeNode
        Dim myNodeReport As Report
        Dim myNewNode As TreeNode

        If MyReportGroup Is Nothing Then Exit Sub
        If MyReportGroup.Reports Is Nothing Then Exit Sub

        ' Cleared first because FindParentNode reports its match only through this field;
        ' otherwise a stale value from an earlier search would be used.
        Me.mvarFindNode = Nothing
        FindParentNode(MyReportGroup, Me.Nodes)
        ' That is the node of the group's parent (a top-level group is its own): a subgroup's report goes under the
        ' subgroup's node among it, loaded first as FindParentNode loads a group's.
        If Me.mvarFindNode IsNot Nothing AndAlso MyReportGroup.Parent IsNot MyReportGroup Then
            ' Narrows from the parent's node to the child node whose ReportGroup has the same
            ' ObjectGUID. The result is Nothing if that group is not listed, and then no report is
            ' added.
            Me.mvarFindNode = Me.mvarFindNode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) TypeOf n.Tag Is ReportGroup AndAlso CType(n.Tag, ReportGroup).ObjectGUID.Equals(MyReportGroup.ObjectGUID))
            ' A single child named _node_Dummy_ is a placeholder for content not yet loaded;
            ' loading the real groups and reports first lets the duplicate scan below see them.
            If Me.mvarFindNode IsNot Nothing AndAlso Me.mvarFindNode.Nodes.Count = 1 AndAlso Me.mvarFindNode.Nodes(0).Text.Equals("_node_Dummy_") Then AddReportGroupsAndReports(Me.mvarFindNode)
        End If

        If Me.mvarFindNode IsNot Nothing AndAlso Me.mvarFindNode.Tag IsNot Nothing Then
            myReportFound = False
            If Me.mvarFindNode.Nodes.Count > 0 Then
                For Each myNode In Me.mvarFindNode.Nodes
                    If myNode.Tag IsNot Nothing AndAlso myNode.Tag.GetType() Is GetType(Report) Then
                        myNodeReport = CType(myNode.Tag, Report)
                        ' Duplicates are matched by ObjectGUID, not by object reference, so a fresh
                        ' Report instance for an already listed report adds no second node.
                        If Equals(MyReport.ObjectGUID, myNodeReport.ObjectGUID) Then
                            myReportFound = True
                        End If
                    End If
                Next
            End If
            If Not myReportFound Then
                myNewNode = New TreeNode(MyReport.ToString)
                ' Using the same index for both states keeps the report icon unchanged when the
                ' node is selected.
                myNewNode.SelectedImageIndex = 36
                myNewNode.ImageIndex = 36
                myNewNode.Tag = MyReport
                Me.mvarFindNode.Nodes.Add(myNewNode)
            End If
        End If
    End Sub

End Class
