' Context-menu handlers for the solution tree that add or remove solutions and scan, disconnect or
' change data sources. Apart from the add handler, each one first checks its sender: it must be a
' ToolStripMenuItem whose Tag is exactly a Solution or DataSource object, or the handler returns
' silently. Add and remove go through SolutionClient's register and unregister calls and then
' rebuild the tree with InitialiseSolutions; on failure they show the error's description instead.
' Scan and change open modal dialogs, passing the hosting form cast to IPowerPanel, and dispose of
' them afterwards. Disconnect and change do nothing while the hosting form reports open documents.
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Solutions

Partial Public Class SolutionSource
    Inherits System.Windows.Forms.TreeView

#Region "Events Handlers"

    ''' <summary>
    ''' Asks the user for a folder, refuses it if already registered, then creates a solution there
    ''' and registers it. Cancelling the folder dialog leaves Location empty, which ends the method
    ''' before any solution work.
    ''' </summary>
    Friend Sub OnMenuAddNewSolution(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim errorInfo As ApplicationError = Nothing
        Dim Location As String = String.Empty
        Dim newSolution As Solution = Nothing
        Dim folderDialog As FolderBrowserDialog = Nothing
        Dim message As String = Nothing
        Dim result As Boolean = Nothing
        Dim exist As Boolean = Nothing
        Dim isEmpty As Boolean = Nothing

        ' Disposing in the Finally block releases the dialog even if ShowDialog throws.
        folderDialog = New FolderBrowserDialog()
        Try
            folderDialog.Description = "Select the location where the solution will be created."

            result = (folderDialog.ShowDialog() = DialogResult.OK)
            If (result = True) Then
                Location = folderDialog.SelectedPath
            End If
        Finally
            result = (Not folderDialog Is Nothing)

            If (result = True) Then
                folderDialog.Dispose()
            End If
        End Try

        result = String.IsNullOrEmpty(Location)
        If (result = True) Then
            Exit Sub
        End If

        ' The duplicate lookup only runs when the collection exists and has items. The collection
        ' is indexed by the folder path, so a non-null entry means that path is already registered
        ' and the add is refused.
        result = (SolutionClient.Solutions IsNot Nothing) AndAlso (SolutionClient.Solutions.Count > 0)
        If (result = True) Then
            exist = (SolutionClient.Solutions(Location) IsNot Nothing)
            If (exist = True) Then
                message = ""
                message = "Cannot add solution" & Chr(13)
                message = message & "Solution location already registered." & Chr(13)

                MessageBox.Show(message, "Solution", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' If the created solution reports itself as not valid, the method ends with no message and
        ' nothing registered.
        newSolution = Cydalio.Solutions.Solution.CreateInstance(Me.SolutionClient, Location, True)
        errorInfo = Nothing

        exist = newSolution.IsValid
        If (exist = True) Then
            ' errorInfo is handed to RegisterSolution so it can return a failure description. When
            ' the call returns False without one, a critical application error with code 65535 is
            ' built, so the message box always has text to show.
            result = Not SolutionClient.RegisterSolution(newSolution, errorInfo)
            If (result = True) Then
                isEmpty = (errorInfo Is Nothing)
                If (isEmpty = True) Then
                    errorInfo = New ApplicationError(ErrorTypeEnum.Application, ErrorSeverityEnum.Critical, 65535, "Solution is not valid.", "SolutionClient", "SolutionClient " & Chr(13) & Chr(10) & "Function: RegisterSolution()")
                End If
                MessageBox.Show(Me, errorInfo.Description, "Error registering solution", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The tree is rebuilt only after a successful registration, so the new solution
            ' appears in it.
            Me.InitialiseSolutions()
        End If
    End Sub

    ''' <summary>
    ''' Removes the solution carried in the menu item's Tag after the user confirms. The type test
    ''' compares exact types, so a Tag of a type derived from Solution is ignored.
    ''' </summary>
    Private Sub OnMenuRemoveSolution(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim errorInfo As ApplicationError = Nothing
        Dim sender As ToolStripMenuItem = Nothing
        Dim message As String = Nothing
        Dim result As Boolean = Nothing
        Dim isEmpty As Boolean = Nothing
        Dim selectedSolution As Solution = Nothing

        result = (MySender Is Nothing)
        If (result = True) Then
            Exit Sub
        End If
        result = (MySender.GetType IsNot GetType(ToolStripMenuItem))
        If (result = True) Then
            Exit Sub
        End If
        sender = CType(MySender, ToolStripMenuItem)

        result = (sender Is Nothing)
        If (result = True) Then
            Exit Sub
        End If
        result = (sender.Tag Is Nothing)
        If (result = True) Then
            Exit Sub
        End If
        result = (sender.Tag.GetType IsNot GetType(Solution))
        If (result = True) Then
            Exit Sub
        End If

        selectedSolution = CType(sender.Tag, Solution)
        errorInfo = Nothing
        message = "Solution '" & selectedSolution.DisplayName & "'"
        message = message & " will be removed permanently from the solution explorer." & Chr(13) & Chr(10)
        message = message & "Do you want to remove the selected solution ?"

        ' Button2 is the default, so pressing Enter answers No and keeps the solution.
        result = MessageBox.Show(message, "Remove solution", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No
        If (result = True) Then
            Exit Sub
        End If

        ' Failure handling matches registration: a generic critical error is built when
        ' UnRegisterSolution gives none, and the tree is left as it was.
        result = Not SolutionClient.UnRegisterSolution(selectedSolution, errorInfo)
        If (result = True) Then
            isEmpty = (errorInfo Is Nothing)
            If (isEmpty = True) Then
                errorInfo = New ApplicationError(ErrorTypeEnum.Application, ErrorSeverityEnum.Critical, 65535, "Solution is not valid.", "SolutionClient", "SolutionClient " & Chr(13) & Chr(10) & "Function: UnRegisterSolution()")
            End If
            MessageBox.Show(Me, errorInfo.Description, "Error removing solution", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.InitialiseSolutions()
    End Sub

    ''' <summary>
    ''' Opens the scan dialog for the DataSource held in the menu item's Tag. Tags of any other
    ''' exact type do nothing.
    ''' </summary>
    Private Sub OnMenuScanDataSourceObjects(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim sender As ToolStripMenuItem = Nothing
        Dim dataSource As DataSource = Nothing
        Dim formScanDataSource As FormScanDataSourceObjects = Nothing
        Dim isSupported As Boolean = Nothing
        Dim onwer As IPowerPanel = Nothing
        Dim result As Boolean = Nothing

        result = (MySender Is Nothing)
        If (result = True) Then
            Exit Sub
        End If
        result = (MySender.GetType IsNot GetType(ToolStripMenuItem))
        If (result = True) Then
            Exit Sub
        End If
        sender = CType(MySender, ToolStripMenuItem)

        result = (sender Is Nothing)
        If (result = True) Then
            Exit Sub
        End If
        result = (sender.Tag Is Nothing)
        If (result = True) Then
            Exit Sub
        End If

        isSupported = True
        ' isSupported is always True at this point, so the comparison is just the exact type test
        ' on the Tag.
        result = (isSupported = (sender.Tag.GetType() Is GetType(DataSource)))
        If (result = True) Then
            dataSource = CType(sender.Tag, DataSource)
            ' CType throws an InvalidCastException if the hosting form does not implement
            ' IPowerPanel.
            onwer = CType(Me.FindForm(), IPowerPanel)
            formScanDataSource = New FormScanDataSourceObjects(onwer, dataSource)

            Try
                formScanDataSource.ShowDialog(Me)

                result = (Not formScanDataSource.DialogOk)

            Finally
                result = (Not formScanDataSource Is Nothing)
                If (result = True) Then
                    formScanDataSource.Dispose()
                End If
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Disconnects the Tag's data source and the server behind its cube. The open-documents check
    ''' runs before the sender is examined, so the warning appears even for an invalid sender.
    ''' </summary>
    Private Sub OnMenuDisconnectDataSource(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim dataSource As DataSource = Nothing
        Dim sender As ToolStripMenuItem = Nothing
        Dim server As Cydalio.Connectors.Olap.Server = Nothing
        Dim result As Boolean = Nothing

        ' The hosting form must implement ISolutionClientObjects, or CType throws. A True result
        ' blocks the disconnect.
        result = CType(Me.FindForm(), ISolutionClientObjects).IsDocumentsOpened(True)
        If (result = True) Then
            MessageBox.Show("All opened documents should be closed before disconnecting the datasource.", "Discconect Datasource", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        result = (MySender Is Nothing)
        If (result = True) Then
            Exit Sub
        End If
        result = (MySender.GetType IsNot GetType(ToolStripMenuItem))
        If (result = True) Then
            Exit Sub
        End If
        sender = CType(MySender, ToolStripMenuItem)

        result = (sender Is Nothing)
        If (result = True) Then
            Exit Sub
        End If
        result = (sender.Tag Is Nothing)
        If (result = True) Then
            Exit Sub
        End If

        result = (sender.Tag.GetType IsNot GetType(DataSource))
        If (result = True) Then
            Exit Sub
        End If
        dataSource = CType(sender.Tag, DataSource)

        ' With no cube available there is no server to reach, so nothing is disconnected.
        result = Not dataSource.IsCubeAvailable
        If (result = True) Then
            Exit Sub
        End If

        ' The cube's server is disconnected first, and then the data source itself.
        server = dataSource.Cube.Server
        server.Disconnect(True)

        dataSource.Disconnect()

    End Sub

    ''' <summary>
    ''' Opens the change dialog for either kind of Tag. A Solution Tag is handled first and exits
    ''' after its dialog; otherwise the Tag must be exactly a DataSource. The same open-documents
    ''' guard as disconnect runs first.
    ''' </summary>
    Private Sub OnMenuChangeDataSource(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim sender As ToolStripMenuItem = Nothing
        Dim selectedSolution As Solution = Nothing
        Dim changeDataSource As FormChangeDataSource = Nothing
        Dim selectedDataSource As DataSource = Nothing
        Dim formChangeDataSource As FormChangeDataSource = Nothing
        Dim supportType As Boolean = Nothing
        Dim owner As IPowerPanel = Nothing
        Dim result As Boolean = Nothing

        result = CType(Me.FindForm(), ISolutionClientObjects).IsDocumentsOpened(True)
        If (result = True) Then
            MessageBox.Show("All opened documents should be closed before changing the datasource.", "Change Datasource", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        result = (MySender Is Nothing)
        If (result = True) Then
            Exit Sub
        End If
        result = (MySender.GetType IsNot GetType(ToolStripMenuItem))
        If (result = True) Then
            Exit Sub
        End If
        sender = CType(MySender, ToolStripMenuItem)

        result = (sender Is Nothing)
        If (result = True) Then
            Exit Sub
        End If
        result = (sender.Tag Is Nothing)
        If (result = True) Then
            Exit Sub
        End If

        supportType = True
        ' supportType is True, so this reduces to the exact type test for Solution.
        result = (supportType = (sender.Tag.GetType() Is GetType(Solution)))
        If (result = True) Then
            selectedSolution = CType(sender.Tag, Solution)
            owner = CType(Me.FindForm(), IPowerPanel)
            ' FormChangeDataSource is built from the Solution here, and from the DataSource in the
            ' later branch.
            changeDataSource = New FormChangeDataSource(owner, selectedSolution)

            Try
                changeDataSource.ShowDialog(Me)

                result = (Not changeDataSource.DialogOk)
            Finally
                result = (Not changeDataSource Is Nothing)
                If (result = True) Then
                    changeDataSource.Dispose()
                End If
            End Try
            Exit Sub
        End If

        ' Any Tag that is neither a Solution nor a DataSource ends the method here.
        result = (supportType = (sender.Tag.GetType() Is GetType(DataSource)))
        If (result = False) Then
            Exit Sub
        End If
        selectedDataSource = CType(sender.Tag, DataSource)

        owner = CType(Me.FindForm(), IPowerPanel)
        ' Same owner cast and dispose pattern as the Solution branch, now given the selected data
        ' source.
        formChangeDataSource = New FormChangeDataSource(owner, selectedDataSource)

        Try
            formChangeDataSource.ShowDialog(Me)
            result = (Not formChangeDataSource.DialogOk)
        Finally
            result = (Not formChangeDataSource Is Nothing)
            If (result = True) Then
                formChangeDataSource.Dispose()
            End If
        End Try

    End Sub

#End Region

End Class
