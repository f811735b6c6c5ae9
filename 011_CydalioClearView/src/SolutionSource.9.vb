' Context-menu handlers for a tree of solutions, folders, files and data sources. Each handler
' reads the clicked menu item's Tag to decide which kind of object is targeted, then acts on that
' object and updates the tree to match. Refresh reloads a solution folder and rebuilds its node so
' that it is repopulated on expansion. Delete confirms with the user, removes the object through
' its client or the file system, and then drops the tree node held in mvarSelectedNode and, for
' folders and files, the entry in the parent's collection. Both handlers ask Caller about open
' documents before changing anything.
Imports System.IO

Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Solutions


Partial Public Class SolutionSource
    Inherits TreeView

#Region "OnMenu Methods"

    ''' <summary>
    ''' Refreshes the object carried in the menu item's Tag. It acts only when the selected node's
    ''' Tag is the same type as the menu Tag, so a menu item built for one node kind does nothing on
    ''' another.
    ''' </summary>
    Private Sub OnMenuRefresh(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mnuItem As ToolStripMenuItem
        Dim solutionFolder As SolutionFolder

        If MySender Is Nothing Then Return

        ' The runtime type must be exactly ToolStripMenuItem; a subclass instance fails this test
        ' and the handler returns.
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then Return

        mnuItem = CType(MySender, ToolStripMenuItem)

        If mnuItem Is Nothing Then Return

        If mnuItem.Tag Is Nothing Then Return

        If Me.SelectedNode Is Nothing Then Return

        If Me.SelectedNode.Tag Is Nothing Then Return

        ' Select Case True runs the first Case whose expression is True. Each Case compares exact
        ' types with Is, so a Tag whose type derives from one of these classes matches no Case and
        ' nothing happens.
        Select Case True

            Case mnuItem.Tag.GetType() Is GetType(DataSourceClient)

                If Not Me.SelectedNode.Tag.GetType() Is GetType(DataSourceClient) Then Return

                Dim dataSourceClient As DataSourceClient = CType(mnuItem.Tag, DataSourceClient)

                ' Refreshing is refused while Caller reports open documents, so the user must
                ' close them first.
                If Me.Caller.IsDocumentsOpened(True) Then
                    MessageBox.Show("All opened documents should be closed before refreshing.", _
                                    "Refresh", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Asterisk)
                    Return
                End If

            Case mnuItem.Tag.GetType() Is GetType(Solution)

            Case mnuItem.Tag.GetType() Is GetType(SolutionFolder)

                If Not Me.SelectedNode.Tag.GetType() Is GetType(SolutionFolder) Then Return

                solutionFolder = CType(mnuItem.Tag, SolutionFolder)

                ' Same open-document guard as for data source clients, applied before the folder
                ' is reloaded.
                If Me.Caller.IsDocumentsOpened(True) Then
                    MessageBox.Show("All opened documents should be closed before refreshing.", _
                                    "Refresh", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Asterisk)
                    Return
                End If

                solutionFolder.Refresh()

                ' The old child nodes are discarded and replaced by one placeholder, so the node
                ' still shows an expand glyph while it has no loaded children.
                Me.SelectedNode.Nodes.Clear()
                Me.SelectedNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                ' Collapsing first makes the following Expand an actual state change, so the tree
                ' raises its expand events again and the placeholder can be replaced with the
                ' refreshed contents.
                Me.SelectedNode.Collapse()
                Me.SelectedNode.Expand()

        End Select

    End Sub

    ''' <summary>
    ''' Deletes or unregisters the object in the menu item's Tag after a Yes/No confirmation. The
    ''' tree node is removed only after the underlying operation succeeds and only if
    ''' mvarSelectedNode's Tag has the same type as the object.
    ''' </summary>
    Private Sub OnMenuDelete(ByVal MySender As Object, _
                             ByVal e As EventArgs)

        Dim mnuItem As ToolStripMenuItem
        Dim datasource As DataSource
        Dim resultError As ApplicationError
        Dim tmpMsg As String
        Dim tmpError As ApplicationError
        Dim solutionMsg As String
        Dim tmpSolution As Solution
        Dim solutionFolder As SolutionFolder
        Dim ms As String
        Dim msg As String
        Dim reportFile As SolutionFile
        Dim solutionFolder2 As SolutionFolder

        If MySender Is Nothing Then Return

        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then Return

        mnuItem = CType(MySender, ToolStripMenuItem)

        If mnuItem Is Nothing Then Return

        If mnuItem.Tag Is Nothing Then Return

        Select Case True

            Case mnuItem.Tag.GetType() Is GetType(DataSource)

                datasource = CType(mnuItem.Tag, DataSource)

                tmpMsg = "'" & datasource.DisplayName & "'"
                tmpMsg = tmpMsg & " will be deleted permanently."

                ' Button2 (No) is the default, so pressing Enter cancels the delete.
                If MessageBox.Show(tmpMsg, _
                                   "Delete", _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Exclamation, _
                                   MessageBoxDefaultButton.Button2) = DialogResult.No Then Return

                ' The error is cleared before the call so that a failure can be told apart from a
                ' failure that supplied no error object.
                resultError = Nothing

                If Not datasource.DataSourceClient.UnRegisterDatasource(datasource, resultError) Then

                    ' When unregistering fails without an error object, a generic critical error
                    ' is built so there is always a description to show.
                    If resultError Is Nothing Then
                        resultError = New ApplicationError(ErrorTypeEnum.ApplicationError, _
                                                           ErrorSeverityEnum.Critical, _
                                                           65535, _
                                                           "Could not perform the delete operation.", _
                                                           "DataSourcesSource", _
                                                           "DataSourcesSource " & vbCrLf & "Function: OnMenuDelete()")
                    End If

                    MessageBox.Show(Me, _
                                    resultError.Description, _
                                    "Error deleting Data Source", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Hand)
                    Return

                End If

                ' The node is identified by mvarSelectedNode and a type check on its Tag; the Tag
                ' is not compared with the deleted object itself.
                If Not mvarSelectedNode Is Nothing AndAlso _
                   Not mvarSelectedNode.Tag Is Nothing AndAlso _
                   mvarSelectedNode.Tag.GetType() Is GetType(DataSource) Then
                    mvarSelectedNode.Remove()
                End If

            Case mnuItem.Tag.GetType() Is GetType(Solution)

                solutionMsg = "'" & CType(mnuItem.Tag, Solution).DisplayName & "'"
                solutionMsg = solutionMsg & " will be removed."

                If MessageBox.Show(solutionMsg, _
                                   "Delete", _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Exclamation, _
                                   MessageBoxDefaultButton.Button2) = DialogResult.No Then Return

                tmpSolution = CType(mnuItem.Tag, Solution)

                tmpError = Nothing

                ' Removing a solution only unregisters it through SolutionClient; no files are
                ' deleted here.
                If Not Me.SolutionClient.UnRegisterSolution(tmpSolution, tmpError) Then

                    If tmpError Is Nothing Then
                        tmpError = New ApplicationError(ErrorTypeEnum.ApplicationError, _
                                                        ErrorSeverityEnum.Critical, _
                                                        65535, _
                                                        "Could not perform the delete operation.", _
                                                        "SolutionSource", _
                                                        "SolutionSource " & vbCrLf & "Function: OnMenuDelete()")
                    End If

                    MessageBox.Show(Me, _
                                    tmpError.Description, _
                                    "Error removing solution", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Hand)
                    Return

                End If

                If Not mvarSelectedNode Is Nothing AndAlso _
                   Not mvarSelectedNode.Tag Is Nothing AndAlso _
                   mvarSelectedNode.Tag.GetType() Is GetType(Solution) Then
                    mvarSelectedNode.Remove()
                End If

            Case mnuItem.Tag.GetType() Is GetType(SolutionFolder)

                solutionFolder = CType(mnuItem.Tag, SolutionFolder)

                ' A folder with no Parent is skipped entirely, without a prompt or a message.
                If Not solutionFolder.Parent Is Nothing Then

                    ms = "'" & solutionFolder.DisplayName & "'"
                    ms = ms & " will be deleted permanently."

                    If MessageBox.Show(ms, _
                                       "Delete", _
                                       MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Exclamation, _
                                       MessageBoxDefaultButton.Button2) = DialogResult.No Then Return

                    Try

                        ' The recursive flag deletes the folder's whole directory tree on disk.
                        ' Any exception, such as a missing path or denied access, is caught below
                        ' and shown to the user.
                        Directory.Delete(solutionFolder.DisplayLocation, True)

                        If Not mvarSelectedNode Is Nothing AndAlso _
                           Not mvarSelectedNode.Tag Is Nothing AndAlso _
                           mvarSelectedNode.Tag.GetType() Is GetType(SolutionFolder) Then

                            mvarSelectedNode.Remove()
                            ' The folder leaves its parent's SolutionFolders only together with
                            ' the node removal, keeping the tree and the model in step.
                            solutionFolder.Parent.SolutionFolders.Remove(solutionFolder)

                        End If

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, _
                                        "Delete Operation Failed", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Hand)
                    End Try

                End If

            Case mnuItem.Tag.GetType() Is GetType(SolutionFile)

                reportFile = CType(mnuItem.Tag, SolutionFile)

                msg = "'" & reportFile.Name & "'"
                msg = msg & " will be deleted permanently."

                ' When the file is open in a document, the prompt also warns that the document
                ' will be closed.
                If Me.Caller.IsSolutionFileOpened(reportFile) Then
                    msg = msg & vbCrLf
                    msg = msg & "The report '" & reportFile.Name & "' will be closed."
                    msg = msg & vbCrLf
                    msg = msg & "Do you want to continue?"
                End If

                If MessageBox.Show(msg, _
                                   "Delete", _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Exclamation, _
                                   MessageBoxDefaultButton.Button2) = DialogResult.No Then Return

                Try

                    ' The open document is closed before the file is deleted.
                    If Me.Caller.IsSolutionFileOpened(reportFile) Then
                        Me.Caller.OnCloseDocument(reportFile)
                    End If

                    solutionFolder2 = reportFile.SolutionFolder

                    ' A file with no SolutionFolder ends the handler here; a document closed just
                    ' above stays closed while the file stays on disk.
                    If solutionFolder2 Is Nothing Then Return

                    ' File.Delete throws for an invalid path or a locked file, but it does not
                    ' throw when the file does not exist.
                    File.Delete(reportFile.FullName)

                    If Not mvarSelectedNode Is Nothing AndAlso _
                       Not mvarSelectedNode.Tag Is Nothing AndAlso _
                       mvarSelectedNode.Tag.GetType() Is GetType(SolutionFile) Then

                        mvarSelectedNode.Remove()
                        ' Files are removed from their folder's SolutionFiles only together with
                        ' the node. Any exception in this block ends the handler without a
                        ' message.
                        solutionFolder2.SolutionFiles.Remove(reportFile)

                    End If

                Catch ex As Exception
                End Try

        End Select

    End Sub

#End Region

End Class
