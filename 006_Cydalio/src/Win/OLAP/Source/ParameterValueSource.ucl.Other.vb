' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Solutions
Imports Cydalio.Common.Strings

Namespace Win.OLAP.Source
    Partial Public Class ParameterValueSource

' Moved out of ParameterValueSource.ucl.vb: the data source, field and new-source handlers, which nothing wires, written for another
' designer of the control (rbMSOLAP/rbMSSQL, txtServer, txtCommandText, ApplyChanges) and another data model (Cube.GetCubeFields, DataSource.Server/Database/Name).

        Private Sub OnCboDataSources(ByVal MySender As Object, ByVal e As EventArgs)
            ' Fills the server, database and cube boxes from the DataSource behind the selected
            ' combo entry, then applies the changes; nothing happens while mvarFirstPass is set.
            Dim oItem As Object
            Dim oComboItem As ComboItem
            Dim oDS As DataSource
            Dim bOK As Boolean

            bOK = Me.mvarFirstPass
            If bOK Then
                Return
            End If

            ' The boxes are emptied first, so an empty combo, no selection or an entry that is not
            ' a ComboItem holding a DataSource leaves all three blank before ApplyChanges runs.
            Me.txtServer.Text = String.Empty
            Me.txtDatabaseName.Text = String.Empty
            Me.txtCubeName.Text = String.Empty

            bOK = Me.cboDataSources.Items.Count > 0
            If bOK Then
                oItem = Me.cboDataSources.SelectedItem
                ' The checks compare exact types with GetType Is, so an object of a class derived
                ' from ComboItem or DataSource is treated as no data source.
                bOK = oItem IsNot Nothing AndAlso oItem.GetType Is GetType(ComboItem)
                If bOK Then
                    oComboItem = CType(oItem, ComboItem)
                    bOK = oComboItem.Value IsNot Nothing AndAlso oComboItem.Value.GetType Is GetType(DataSource)
                    If bOK Then
                        oDS = CType(oComboItem.Value, DataSource)

                        Me.txtServer.Text = oDS.Server
                        Me.txtDatabaseName.Text = oDS.Database
                        Me.txtCubeName.Text = oDS.CubeName
                    End If
                End If
            End If

            Me.ApplyChanges()
        End Sub

        Private Sub OnButtonRefreshFields(ByVal MySender As Object, ByVal e As EventArgs)
            ' Validates the connection boxes, then for MSOLAP asks the selected data source's cube
            ' for the fields of the command text and loads them into both field combos. Each
            ' failed check shows a message and returns before mvarFirstPass is touched.
            Dim oDS As DataSource
            Dim oItem As Object
            Dim oComboItem As ComboItem
            Dim oCube As Connectors.Olap.Cube
            Dim oKVs As CVStringKeyValues
            Dim k As CVStringKeyValue
            Dim bCancel As Boolean
            Dim bOK As Boolean

            bCancel = Me.mvarFirstPass
            If bCancel Then
                Return
            End If

            bCancel = Len(Trim(Me.txtServer.Text)) <= 0
            If bCancel Then
                MessageBox.Show(Me, "Server Name cannot be empty", "Refresh fieds", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            bCancel = Len(Trim(Me.txtDatabaseName.Text)) <= 0
            If bCancel Then
                MessageBox.Show(Me, "Database Name cannot be empty", "Refresh fieds", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            ' The cube name is required only when rbMSOLAP is checked. Server, database and
            ' command text are checked in that order, so only the first empty box is reported.
            bCancel = Me.rbMSOLAP.Checked
            If bCancel Then
                bOK = Len(Trim(Me.txtCubeName.Text)) <= 0
                If bOK Then
                    MessageBox.Show(Me, "Cube Name cannot be empty", "Refresh fieds", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            End If

            bOK = Len(Trim(Me.txtCommandText.Text)) <= 0
            If bOK Then
                MessageBox.Show(Me, "Command Text cannot be empty", "Refresh fieds", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            ' While mvarFirstPass is True, OnCboLabelFields, OnCboValueFields and OnCboDataSources
            ' return without applying changes, so clearing and selecting in the combos below
            ' causes no intermediate ApplyChanges; it runs once at the end.
            Me.mvarFirstPass = True

            Select Case True
                Case Me.rbMSOLAP.Checked
                    oDS = Nothing

                    ' Same lookup as OnCboDataSources: oDS stays Nothing unless the selected entry
                    ' is a ComboItem whose Value is exactly a DataSource.
                    bOK = Me.cboDataSources.Items.Count > 0
                    If bOK Then
                        oItem = Me.cboDataSources.SelectedItem
                        bOK = oItem IsNot Nothing AndAlso oItem.GetType Is GetType(ComboItem)
                        If bOK Then
                            oComboItem = CType(oItem, ComboItem)
                            bOK = oComboItem.Value IsNot Nothing AndAlso oComboItem.Value.GetType Is GetType(DataSource)
                            If bOK Then
                                oDS = CType(oComboItem.Value, DataSource)
                            End If
                        End If
                    End If

                    bOK = oDS IsNot Nothing
                    If bOK Then
                        oCube = oDS.Cube

                        bOK = oCube IsNot Nothing
                        If bOK Then
                            oKVs = New CVStringKeyValues()

                            oKVs = oCube.GetCubeFields(Me.txtCommandText.Text)

                            ' The combos are cleared only when the cube returns at least one
                            ' field, so an empty or Nothing result keeps the fields listed before.
                            bOK = oKVs IsNot Nothing AndAlso oKVs.Count > 0
                            If bOK Then
                                Me.cboLabelFields.Items.Clear()
                                Me.cboValueFields.Items.Clear()

                                ' Each field becomes one ComboItem in each list, with the pair as
                                ' value and its Value text as caption. Both lists get the same
                                ' entries in the same order, and the first entry is selected in
                                ' each.
                                For Each k In oKVs
                                    Me.cboLabelFields.Items.Add(New ComboItem(k, k.Value))
                                    Me.cboValueFields.Items.Add(New ComboItem(k, k.Value))
                                Next

                                bOK = Me.cboLabelFields.Items.Count > 0
                                If bOK Then
                                    Me.cboLabelFields.SelectedIndex = 0
                                End If

                                bOK = Me.cboValueFields.Items.Count > 0
                                If bOK Then
                                    Me.cboValueFields.SelectedIndex = 0
                                End If
                            End If
                        End If
                    End If
                Case Me.rbMSSQL.Checked
            End Select

            Me.mvarFirstPass = False

            Me.ApplyChanges()
        End Sub

        Private Sub OnButtonNewDataSource(ByVal MySender As Object, ByVal e As EventArgs)
            ' Raises OnNewDataSource with the provider name chosen by the checked radio button and
            ' a variable that starts as Nothing. When that variable is set after the event, the
            ' source is added to the combo, selected, and ApplyChanges runs.
            Dim oDs As DataSource
            Dim X As Integer
            Dim bOK As Boolean

            oDs = Nothing

            Select Case True
                Case Me.rbMSOLAP.Checked
                    RaiseEvent OnNewDataSource(oDs, "MSOLAP")
                Case Me.rbMSSQL.Checked
                    RaiseEvent OnNewDataSource(oDs, "MSSQL")
            End Select

            ' With neither radio button checked, no event is raised, oDs stays Nothing and the
            ' method returns here.
            bOK = oDs IsNot Nothing
            If Not bOK Then
                Return
            End If

            X = Me.cboDataSources.Items.Add(New ComboItem(oDs, oDs.Name))

            ' Add returns the index of the new entry; only a non-negative index is selected and
            ' applied.
            bOK = X >= 0
            If bOK Then
                Me.cboDataSources.SelectedIndex = X

                Me.ApplyChanges()
            End If
        End Sub

        Private Sub OnCboLabelFields(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Skipped while mvarFirstPass is True, which OnButtonRefreshFields sets while it
            ' refills and selects the field lists.
            If Not Me.mvarFirstPass Then
                Me.ApplyChanges()
            End If
        End Sub

        Private Sub OnCboValueFields(ByVal sender As Object, ByVal e As EventArgs)
            If Not Me.mvarFirstPass Then
                Me.ApplyChanges()
            End If
        End Sub
End Class
End Namespace
