' Builds a SQL Server connection string from the server box and the chosen logon mode, then fills
' the database combo with the names that server reports. The change handlers all defer to
' UpdateButtonStatus, but return early while mvarFirstPass is set, so button state is not
' recomputed during that phase. A key handler maps Enter, Escape and F1 to the OK, Cancel and Help
' handlers.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports C1.Win.C1InputPanel
Imports C1.Win.C1SuperTooltip

Imports System.Data.SqlClient

Partial Public Class FormSQLConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    Private Sub OnButtonSelectDatabase(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectDatabase.Click
        Dim builder As SqlConnectionStringBuilder
        Dim row As DataRow

        builder = New SqlConnectionStringBuilder()
        builder.DataSource = CboServers.Text

        ' Select Case True runs the branch of the first checked radio button; if neither is
        ' checked, the builder carries no credentials at all.
        Select Case True
            Case RBIntegratedLogon.Checked
                builder.IntegratedSecurity = True
            Case RBStandardLogon.Checked
                builder.UserID = textBoxUserName.Text
                builder.Password = textBoxPassword.Text
        End Select

        ' Cleared before connecting, so names from a previously queried server never survive a
        ' failed attempt.
        CboDatabases.Items.Clear()

        ' Any failure to connect or read the schema ends up here, leaving the list empty, and the
        ' server's message is shown as OK shows a refused data source.
        Try
            Using connection As SqlConnection = New SqlConnection(builder.ConnectionString)
                connection.Open()

                If connection.State = ConnectionState.Open Then
                    ' The Databases schema collection returns one row per database, with its name
                    ' in the DATABASE_NAME column read below.
                    Dim schema As DataTable = connection.GetSchema(SqlClientMetaDataCollectionNames.Databases)

                    If Not schema Is Nothing AndAlso schema.Rows.Count > 0 Then
                        For Each row In schema.Rows
                            CboDatabases.Items.Add(New InputOption(CStr(row.Item("DATABASE_NAME"))))
                        Next
                    End If
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "Error selecting Database", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Setting the index raises SelectedIndexChanged, which refreshes the buttons unless the
        ' first pass is still running.
        If CboDatabases.Items.Count > 0 Then
            CboDatabases.SelectedIndex = 0
        End If
    End Sub

    Private Sub CboDatabases_SelectedIndexChanged(ByVal sender As Object, _
                                                  ByVal e As EventArgs) Handles CboDatabases.SelectedIndexChanged
        If mvarFirstPass Then Return

        UpdateButtonStatus()
    End Sub

    Private Sub RBIntegratedLogon_CheckedChanged(ByVal sender As Object, _
                                                 ByVal e As EventArgs) Handles RBIntegratedLogon.CheckedChanged
        If mvarFirstPass Then Return

        UpdateButtonStatus()
    End Sub

    Private Sub textBoxUserName_TextChanged(ByVal sender As Object, _
                                            ByVal e As EventArgs) Handles textBoxUserName.TextChanged

        If mvarFirstPass Then Return

        UpdateButtonStatus()
    End Sub

    Private Sub textBoxPassword_TextChanged(ByVal sender As Object, _
                                            ByVal e As EventArgs) Handles textBoxPassword.TextChanged

        If mvarFirstPass Then Return

        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Pressing Enter does nothing while OK is disabled, which matches what clicking the disabled
    ''' button would do.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                If Not ButtonOK.Enabled Then Return

                ' Sender is passed as Nothing, so the called handlers get no control reference
                ' from this path.
                OnButtonOkClick(Nothing, EventArgs.Empty)
            Case Keys.Escape
                OnButtonCancelClick(Nothing, EventArgs.Empty)
            Case Keys.F1
                OnButtonHelpClick(Nothing, EventArgs.Empty)
        End Select
    End Sub

End Class
