Partial Public Class DialogCubeConnection : Inherits C1.Win.C1Ribbon.C1RibbonForm : Implements Cydalio.Common.IColorSchema
#Region "Declarations"

#End Region 'Declarations
#Region "Event Handlers"
    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs)
    End Sub
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyDataSource As Cydalio.Solutions.DataSource
        Dim MyUpdateError As Cydalio.Common.ErrorInfo.ApplicationError
        Dim MyRegisterError As Cydalio.Common.ErrorInfo.ApplicationError
        Try
            If mvarIsEdit Then
                If mvarDataSource Is Nothing Then Exit Sub

                Me.mvarDSName = Me.txtName.Text

                'Check if name is valid
                If Not Me.CheckItemName(Me.mvarDSName) Then Exit Sub

                'Check if connection has a Cube selected
                If mvarCube Is Nothing Then Exit Sub

                MyDataSource = Nothing
                ' Owner and description are passed only when details are shown and defaults are
                ' off. Otherwise the shorter constructor is used.
                If Me.chkDetails.Checked Then
                    If Me.chkDefaults.Checked Then
                        ' Reusing the existing ID makes the update apply to the same data source
                        ' instead of registering another one.
                        MyDataSource = New Cydalio.Solutions.DataSource(Me.DataSourceClient, _
                                                              mvarDSName, _
                                                              mvarDataSource.ID, _
                                                              mvarServerName, mvarDatabaseName, _
                                                              mvarCubeName, _
                                                              mvarCube.GetDescription().ToString())
                    Else
                        MyDataSource = New Cydalio.Solutions.DataSource(Me.DataSourceClient, _
                                                              mvarDSName, _
                                                              mvarDataSource.ID, _
                                                              mvarServerName, mvarDatabaseName, _
                                                              mvarCubeName, _
                                                              mvarCube.GetDescription().ToString(), _
                                                              Me.txtOwner.Text, _
                                                              Me.txtDesc.Text)
                    End If
                Else
                    MyDataSource = New Cydalio.Solutions.DataSource(Me.DataSourceClient, _
                                                          mvarDSName, _
                                                          mvarDataSource.ID, _
                                                          mvarServerName, mvarDatabaseName, _
                                                          mvarCubeName, _
                                                          mvarCube.GetDescription().ToString())
                End If

                'Get owner Add extra info needed for deployment
                If MyDataSource IsNot Nothing Then MyDataSource.AddInfoDeployment("MSOLAP")

                'Now we have connection update the DB with the new (or added) DataSource
                MyUpdateError = Nothing
                ' The old and new instances are both passed, and mvarDataSource is replaced only
                ' after the update succeeds. A failed update keeps the original.
                If Not Me.DataSourceClient.UpdateDataSource(mvarDataSource, _
                                                            MyDataSource, _
                                                            MyUpdateError) Then
                    ' The client can fail without returning an error, so one is built here to give
                    ' the message box a description.
                    If MyUpdateError Is Nothing Then
                        MyUpdateError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.Application, _
                                                                                  Cydalio.Common.ErrorInfo.ErrorSeverityEnum.High, _
                                                                                  65535, _
                                                                                  "DataSource is not valid.", _
                                                                                  "DataSourceClient", _
                                                                                  "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
                    End If
                    MessageBox.Show(Me, MyUpdateError.Description, "Error editing Data Source", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Leaving early keeps the dialog open and mvarDialogOk False, so the user can
                    ' correct the input.
                    Exit Sub
                End If

                '****************************************************
                'Populate datasource created/modified
                '****************************************************
                mvarDataSource = MyDataSource
                mvarDataSource.Refresh()

            Else
                Me.mvarDataSource = Nothing

                'Check if name is valid
                If Not Me.CheckItemName(Me.mvarDSName) Then Exit Sub

                'Check if connection has a Cube selected
                If mvarCube Is Nothing Then Exit Sub

                ' When no name was set beforehand, the text box supplies it.
                If Cydalio.Common.Strings.StringsClient.IsBlankString(Me.mvarDSName) Then
                    Me.mvarDSName = Me.txtName.Text
                End If

                If Me.chkDetails.Checked Then
                    If Me.chkDefaults.Checked Then
                        Me.mvarDataSource = New Cydalio.Solutions.DataSource(Me.DataSourceClient, _
                                          Me.mvarDSName, _
                                          Me.mvarServerName, mvarDatabaseName, _
                                          Me.mvarCubeName, mvarCube.GetDescription().ToString())
                    Else
                        Me.mvarDataSource = New Cydalio.Solutions.DataSource(Me.DataSourceClient, _
                                          Me.mvarDSName, _
                                          Me.mvarServerName, mvarDatabaseName, _
                                          Me.mvarCubeName, mvarCube.GetDescription().ToString(), Me.txtOwner.Text, _
                                          Me.txtDesc.Text)
                    End If
                Else
                    Me.mvarDataSource = New Cydalio.Solutions.DataSource(Me.DataSourceClient, _
                                      Me.mvarDSName, _
                                      Me.mvarServerName, mvarDatabaseName, _
                                      Me.mvarCubeName, mvarCube.GetDescription().ToString())
                End If

                'Get owner Add extra info needed for deployment
                If Me.mvarDataSource IsNot Nothing Then Me.mvarDataSource.AddInfoDeployment("MSOLAP")

                'Now we have connection update the DB with the new (or added) DataSource
                MyRegisterError = Nothing
                ' The same fallback applies when registration fails without returning an error.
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

        Me.Close()
    End Sub
    Private Sub CboServers_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If mvarFirstPass Then Exit Sub
        Me.ValidateControls()
    End Sub
    Private Sub OnCubeNameTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If mvarFirstPass Then Exit Sub
        ' These cached names, not the text boxes, are what the OK handler passes to the data
        ' source.
        Me.mvarCubeName = Me.txtCubeName.Text
        Me.ValidateControls()
    End Sub
    Private Sub OnDatabaseNameTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If mvarFirstPass Then Exit Sub
        Me.mvarDatabaseName = Me.txtDatabaseName.Text
        Me.ValidateControls()
    End Sub
    Private Sub cboServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If mvarFirstPass Then Exit Sub
        If Me.cboServers.SelectedIndex >= 0 Then
            ' Select Case True takes the first case that is True, so the two browse positions are
            ' checked before the blank-text case.
            Select Case True
                Case Me.cboServers.SelectedIndex = Me.cboServers.Items.Count - 2
                    Me.BrowseServers()
                Case Me.cboServers.SelectedIndex = Me.cboServers.Items.Count - 1
                    Me.BrowseCubeFiles()
                Case Not Cydalio.Common.Strings.StringsClient.IsBlankString(Me.cboServers.Text)
            End Select
        End If
    End Sub

#End Region 'Event Handlers

    Private Sub InitialiseServers(Optional ByVal MyServerName As String = "")
        Dim MyValue As Cydalio.Common.Strings.CPStrings
        MyValue = New Cydalio.Common.Strings.CPStrings

        ' Set while the list is rebuilt so the change handlers ignore the SelectedIndex and Text
        ' assignments below. It must be cleared at the end, or user edits would stop updating the
        ' cached names and validation.
        mvarFirstPass = True
        Me.cboServers.Items.Clear()

        If Me.DataSourceClient IsNot Nothing AndAlso Me.DataSourceClient.DataSources.Count > 0 Then
            For Each MyDataSource As Cydalio.Solutions.DataSource In Me.DataSourceClient.DataSources
                MyValue.Add(MyDataSource.Server)
            Next
        End If

        ' LOCALHOST and the two browse entries are always added, so the list is never empty and
        ' index 0 can always be selected.
        MyValue.Add("LOCALHOST")

        If Not Cydalio.Common.Strings.StringsClient.IsBlankString(MyServerName) Then
            MyValue.Add(MyServerName)
        End If

        ' The two browse entries must stay the last two items, because the selection handler finds
        ' them by position (Count - 2 and Count - 1). Anything added after them would shift that
        ' mapping.
        MyValue.Add("<Browse servers>")
        MyValue.Add("<Browse local cube files>")

        If MyValue.Count > 0 Then
            For Each MyServerText As String In MyValue
                Me.cboServers.Items.Add(New C1.Win.C1InputPanel.InputOption(MyServerText))
            Next
        End If

        ' Runs while mvarFirstPass is set, so selecting index 0 never starts a browse, even when
        ' that index is a browse entry.
        Me.cboServers.SelectedIndex = 0

        ' An existing data source shows its own server; otherwise LOCALHOST is the default text.
        If mvarDataSource IsNot Nothing Then
            Me.cboServers.Text = mvarDataSource.Server
        Else
            Me.cboServers.Text = "LOCALHOST"
        End If

        mvarFirstPass = False
        ' The handlers were suppressed during the rebuild, so the controls are validated once
        ' here.
        Me.ValidateControls()
    End Sub

End Class
