' Context-menu handlers for the repository tree view, each acting on the object stored in the
' selected node's Tag: a repository, a report group or a report. Delete asks for confirmation and
' deletes the object from the repository. Only on success does it remove the node and drop the
' object from the collection that holds it, so the tree and the in-memory model stay in step.
' Disconnect, settings and execute do nothing unless the tag's exact type matches, and refresh
' reloads the object before repopulating the node's children. Rename turns on label editing for
' groups and reports and turns it off for anything else.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports C1.C1Excel
Imports C1.C1Report

Imports System.xml
Imports PowerPanels.Repositories
Imports Cydalio.Win.Repository

Partial Public Class RepositorySource
    Inherits TreeView
#Region " Context Menu Items "

    ''' <summary>
    ''' Tag types are compared with an exact GetType match, so an instance of a subclass of
    ''' ReportGroup or Report matches neither case.
    ''' </summary>
    Private Sub OnMenuDelete(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuDelete.Click

        Dim lError As ErrorInfo.ApplicationError = Nothing
        Dim ReportGroup As ReportGroup
        Dim ReportGroupName As String
        Dim ParentGroup As ReportGroup
        Dim ReportName As String
        Dim Report As Report

        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub

        ' Select Case True runs the first case whose condition is True. A tag of any other type
        ' matches no case, so nothing is deleted.
        Select Case True

            Case Me.SelectedNode.Tag.GetType() Is GetType(ReportGroup)
                '
                ' Report Group
                '
                ReportGroup = CType(Me.SelectedNode.Tag, ReportGroup)

                ReportGroupName = "'" & ReportGroup.ObjectName & "'"
                ReportGroupName = ReportGroupName & " will be deleted permanently from the repository."

                ' Button2, which is No, is the default, so pressing Enter cancels the deletion.
                If MessageBox.Show(ReportGroupName, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

                ' If Delete fails, the node and collections are left untouched and lError is shown
                ' only when Delete filled it in.
                If ReportGroup.Delete(lError) Then

                    Me.SelectedNode.Remove()

                    ' Top-level groups are their own Parent and live in the repository's
                    ' ReportGroups; nested groups live in their parent's ChildGroups.
                    If ReportGroup.Parent Is ReportGroup Then
                        ' A group that is its own Parent is top-level, so it is removed from the
                        ' repository's collection rather than from a parent's.
                        If ReportGroup.Repository.ReportGroups.Count > 0 Then
                            ReportGroup.Repository.ReportGroups.Remove(ReportGroup)
                        End If
                    Else
                        If ReportGroup.Parent.ReportGroups.Count > 0 Then
                            ReportGroup.Parent.ReportGroups.Remove(ReportGroup)
                        End If
                    End If

                Else

                    If lError IsNot Nothing Then
                        MessageBox.Show(lError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                End If

            Case Me.SelectedNode.Tag.GetType() Is GetType(Report)
                '
                ' Report
                '
                Report = CType(Me.SelectedNode.Tag, Report)
                ' The parent group is captured before Delete so that the report can still be
                ' removed from that group's Reports collection afterwards.
                ParentGroup = Report.ReportGroup

                ReportName = "'" & Report.ObjectName & "'"
                ReportName = ReportName & " will be deleted permanently from the repository."

                If MessageBox.Show(ReportName, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

                If Report.Delete(lError) Then

                    Me.SelectedNode.Remove()

                    If ParentGroup.Reports.Count > 0 Then
                        ParentGroup.Reports.Remove(Report)
                    End If

                Else

                    If lError IsNot Nothing Then
                        MessageBox.Show(lError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' After disconnecting, the real children are replaced by one placeholder node, which keeps the
    ''' expand glyph visible while the node shows no loaded content.
    ''' </summary>
    Private Sub OnMenuDisconnect(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuDisconnect.Click

        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag.GetType() IsNot GetType(PowerPanelsRepository) Then Exit Sub

        CType(Me.SelectedNode.Tag, PowerPanelsRepository).Disconnect()
        Me.SelectedNode.Nodes.Clear()
        Me.SelectedNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        ' Collapsing hides the placeholder from view.
        Me.SelectedNode.Collapse()

    End Sub

    Private Sub OnMenuRepositorySettings(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuRepositorySettings.Click

        Dim lRepository As PowerPanelsRepository

        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag.GetType() IsNot GetType(PowerPanelsRepository) Then Exit Sub

        lRepository = CType(Me.SelectedNode.Tag, PowerPanelsRepository)

        Dim wr As RepositoryAdminWindow
        ' The window takes the main window's image lists and colour schema.
        wr = New RepositoryAdminWindow(lRepository, Me.Caller.ImageList16, Me.Caller.ImageList32, Me.Caller.ColorSchema)
        ' ShowDialog does not dispose the form when it closes, so Finally disposes it even if the
        ' dialog throws.
        Try
            wr.ShowDialog(Me)
        Finally
            If wr IsNot Nothing Then wr.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Only a node tagged exactly as Report is executed. The report is passed to the Execute method
    ''' of the top-level form.
    ''' </summary>
    Private Sub OnMenuExecute(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuExecute.Click

        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag.GetType() IsNot GetType(Report) Then Exit Sub

        ' The top-level form must be the main window, or DirectCast throws.
        DirectCast(Me.TopLevelControl.FindForm, IExecuteDocuments).Execute(CType(Me.SelectedNode.Tag, Report))

    End Sub

    Private Sub OnMenuRefresh(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuRefresh.Click

        Dim lError As ErrorInfo.ApplicationError = Nothing

        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub

        Select Case True

            ' The object's Refresh runs before AddReportGroupsAndReports, so the node is
            ' repopulated only after the object has reloaded.
            Case Me.SelectedNode.Tag.GetType() Is GetType(PowerPanelsRepository)
                CType(Me.SelectedNode.Tag, PowerPanelsRepository).Refresh()
                AddReportGroupsAndReports(Me.SelectedNode)

            Case Me.SelectedNode.Tag.GetType() Is GetType(ReportGroup)
                CType(Me.SelectedNode.Tag, ReportGroup).Refresh()
                AddReportGroupsAndReports(Me.SelectedNode)

        End Select

    End Sub

    ''' <summary>
    ''' For group and report nodes, editing starts only when ThisReportFullyOpen returns False for
    ''' the node.
    ''' </summary>
    Private Sub OnMenuRename(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuRename.Click

        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub

        Select Case True

            Case Me.SelectedNode.Tag.GetType() Is GetType(ReportGroup)
                ' LabelEdit is set to True even when editing is not started, and nothing here
                ' turns it off again until Rename is used on another kind of node.
                Me.LabelEdit = True
                If ThisReportFullyOpen(Me.SelectedNode) = False Then
                    Me.SelectedNode.BeginEdit()
                End If

            Case Me.SelectedNode.Tag.GetType() Is GetType(Report)
                Me.LabelEdit = True
                If ThisReportFullyOpen(Me.SelectedNode) = False Then
                    Me.SelectedNode.BeginEdit()
                End If

            Case Else
                ' For repository nodes and any other tag type, LabelEdit is switched off so their
                ' labels cannot be edited.
                Me.LabelEdit = False

        End Select

    End Sub

#End Region

End Class
