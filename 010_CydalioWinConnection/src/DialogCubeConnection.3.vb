' Lets the user create or edit a cube connection and saves it through the data source client. In
' edit mode, the OK handler rebuilds the data source with the existing ID and calls
' UpdateDataSource. Otherwise it builds a new one and calls RegisterDatasource. A failed call
' shows a message box and keeps the dialog open. InitialiseServers fills the server combo and ends
' it with two browse entries, which the selection handler detects by position. The text handlers
' keep the name fields in sync and refresh the buttons, but they do nothing while mvarFirstPass is
' set.
Partial Public Class DialogCubeConnection : Inherits C1.Win.C1Ribbon.C1RibbonForm : Implements Cydalio.Common.IColorSchema
#Region "Declarations"

#End Region 'Declarations
#Region "Event Handlers"
    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
    End Sub
    ''' <summary>
    ''' Either branch exits early on an invalid name or a missing cube, which leaves the dialog open
    ''' with mvarDialogOk unset.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Dim MyDataSource As Cydalio.Solutions.DataSource
        Dim MyUpdateError As Cydalio.Common.ErrorInfo.ApplicationError
        Dim MyRegisterError As Cydalio.Common.ErrorInfo.ApplicationError
        Try
            If mvarIsEdit Then
                If mvarDataSource Is Nothing Then Exit Sub

                ' In edit mode the typed name replaces the stored one before validation, so
                ' renaming is possible.
                Me.mvarDSName = Me.txtDSName.Text

                'Check if name is valid
                If Not Me.CheckItemName(Me.mvarDSName) Then Exit Sub

                'Check if connection has a Cube selected
                If mvarCube Is Nothing Then Exit Sub

                MyDataSource = Nothing
                ' Passing the existing DataSourceID makes the rebuilt object stand for the same
                ' stored record rather than a new one.
                MyDataSource = New Cydalio.Solutions.DataSource(Me.DataSourceClient, _
                                                      mvarDSName, _
                                                      mvarDataSource.DataSourceID, _
                                                      mvarServerName, mvarDatabaseName, _
                                                      mvarCubeName, _
                                                      mvarCube.Description.ToString())

                'Get owner Add extra info needed for deployment
                If MyDataSource IsNot Nothing Then MyDataSource.Type = Cydalio.Solutions.DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER

                'Now we have connection update the DB with the new (or added) DataSource
                MyUpdateError = Nothing
                ' Receives both the old and the rebuilt object, so the client can match the record
                ' to replace.
                If Not Me.DataSourceClient.UpdateDataSource(mvarDataSource, _
                                                            MyDataSource, _
                                                            MyUpdateError) Then
                    ' The client may return False without an error object, so a generic error is
                    ' built here. This keeps the Description read below from hitting Nothing.
                    If MyUpdateError Is Nothing Then
                        MyUpdateError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.Application, _
                                                                                  Cydalio.Common.ErrorInfo.ErrorSeverityEnum.High, _
                                                                                  65535, _
                                                                                  "DataSource is not valid.", _
                                                                                  "DataSourceClient", _
                                                                                  "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
                    End If
                    MessageBox.Show(Me, MyUpdateError.Description, "Error editing Data Source", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                '****************************************************
                'Populate datasource created/modified
                '****************************************************
                mvarDataSource = MyDataSource
                ' The dialog's data source is replaced only after the store accepted the update,
                ' and Changed is raised on the new instance.
                mvarDataSource.Changed()

            Else
                ' Cleared first, so an early exit from validation leaves no data source on the
                ' dialog.
                Me.mvarDataSource = Nothing

                'Check if name is valid
                If Not Me.CheckItemName(Me.mvarDSName) Then Exit Sub

                'Check if connection has a Cube selected
                If mvarCube Is Nothing Then Exit Sub

                ' Unlike the edit branch, the text box is used only when no name was set
                ' beforehand.
                If String.IsNullOrWhiteSpace(Me.mvarDSName) Then
                    Me.mvarDSName = Me.txtDSName.Text
                End If

                Me.mvarDataSource = New Cydalio.Solutions.DataSource(Me.DataSourceClient, _
                                  Me.mvarDSName, _
                                  Me.mvarServerName, mvarDatabaseName, _
                                  Me.mvarCubeName, mvarCube.Description.ToString())

                'Get owner Add extra info needed for deployment
                If Me.mvarDataSource IsNot Nothing Then Me.mvarDataSource.Type = Cydalio.Solutions.DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER

                'Now we have connection update the DB with the new (or added) DataSource
                MyRegisterError = Nothing
                ' On success, mvarDataSource holds the newly registered object for the caller to
                ' pick up.
                If Not Me.DataSourceClient.RegisterDatasource(Me.mvarDataSource, MyRegisterError) Then
                    If MyRegisterError Is Nothing Then
                        MyRegisterError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.Application, _
                                                                                    Cydalio.Common.ErrorInfo.ErrorSeverityEnum.High, _
                                                                                    65535, _
                                                                                    "DataSource is not valid.", _
                                                                                    "DataSourceClient", _
                                                                                    "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
                    End If
                    MessageBox.Show(Me, MyRegisterError.Description, "Error creating Data Source", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

        Catch MyException As Exception
        End Try

        '*******************************
        'Set flags and exit
        '*******************************
        Me.mvarDialogOk = True

        ' Reached once the chosen branch finishes without an early exit. The flag marks the dialog
        ' as accepted before it closes.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Server text is not copied into a field here; only the button state is refreshed.
    ''' </summary>
    Private Sub CboServers_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CboServers.TextChanged
        If mvarFirstPass Then Exit Sub
        Me.UpdateButtonStatus()
    End Sub
    ''' <summary>
    ''' Copies the cube name into mvarCubeName, which the OK handler passes to the DataSource
    ''' constructor.
    ''' </summary>
    Private Sub OnCubeNameTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCubeName.TextChanged
        If mvarFirstPass Then Exit Sub
        Me.mvarCubeName = Me.txtCubeName.Text
        Me.UpdateButtonStatus()
    End Sub
    Private Sub OnDatabaseNameTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDatabaseName.TextChanged
        If mvarFirstPass Then Exit Sub
        Me.mvarDatabaseName = Me.txtDatabaseName.Text
        Me.UpdateButtonStatus()
    End Sub
    ''' <summary>
    ''' The last two items are the browse entries added by InitialiseServers. For example, with
    ''' items SRV1, LOCALHOST and the two browse entries (Count 4), index 2 opens the server browser
    ''' and index 3 opens the local cube browser.
    ''' </summary>
    Private Sub cboServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CboServers.SelectedIndexChanged
        If mvarFirstPass Then Exit Sub
        If Me.cboServers.SelectedIndex >= 0 Then
            Select Case True
                Case Me.cboServers.SelectedIndex = Me.cboServers.Items.Count - 2
                    Me.OnSelectServer()
                Case Me.cboServers.SelectedIndex = Me.cboServers.Items.Count - 1
                    Me.OnSelectLocalCube()
                Case Not String.IsNullOrWhiteSpace(Me.cboServers.Text)
            End Select
        End If
    End Sub

#End Region 'Event Handlers

    ''' <summary>
    ''' Rebuilds the server list from the client's known data sources, LOCALHOST, an optional extra
    ''' name and the browse entries. It then sets the displayed server.
    ''' </summary>
    Private Sub InitialiseServers(Optional ByVal MyServerName As String = "")
        Dim MyValue As Cydalio.Common.Strings.CPStrings
        MyValue = New Cydalio.Common.Strings.CPStrings

        ' Raised so the text and selection handlers ignore the changes made while the list is
        ' filled.
        mvarFirstPass = True
        Me.cboServers.Items.Clear()

        ' With no client or no stored data sources, the list starts at LOCALHOST.
        If Me.DataSourceClient IsNot Nothing AndAlso Me.DataSourceClient.DataSources.Count > 0 Then
            For Each MyDataSource As Cydalio.Solutions.DataSource In Me.DataSourceClient.DataSources
                MyValue.Add(MyDataSource.ServerName)
            Next
        End If

        MyValue.Add("LOCALHOST")

        If Not String.IsNullOrWhiteSpace(MyServerName) Then
            MyValue.Add(MyServerName)
        End If

        ' These two must stay last, because the selection handler finds them by Count - 2 and
        ' Count - 1.
        MyValue.Add("<Browse servers>")
        MyValue.Add("<Browse local cube files>")

        If MyValue.Count > 0 Then
            For Each MyServerText As String In MyValue
                Me.cboServers.Items.Add(New C1.Win.C1InputPanel.InputOption(MyServerText))
            Next
        End If

        ' Selecting index 0 is followed at once by overwriting the text. The handlers are still
        ' suppressed, so no browse action fires.
        Me.cboServers.SelectedIndex = 0

        ' An existing data source shows its own server. Otherwise the combo defaults to LOCALHOST.
        If mvarDataSource IsNot Nothing Then
            Me.cboServers.Text = mvarDataSource.ServerName
        Else
            Me.cboServers.Text = "LOCALHOST"
        End If

        ' Handlers are re-enabled only after the list and text are final, then the buttons are
        ' brought up to date once.
        mvarFirstPass = False
        Me.UpdateButtonStatus()
    End Sub

End Class
