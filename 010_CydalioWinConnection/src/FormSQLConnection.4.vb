' Fills and maintains a SQL Server connection form: a server list, a server-browse dialog, button
' and credential-field enabling, item-name checks and the connection string built from the
' entries. InitialiseServers rebuilds the server combo and ends in UpdateButtonStatus, which
' copies the server and database text into the mvar fields. The mvarFirstPass flag is raised
' during that rebuild so the data source name handler skips its updates. GetConnectionString reads
' the same controls that UpdateButtonStatus checks.
#Region "Imports"

Imports Cydalio.Solutions
Imports Cydalio.Common

Imports Cydalio.Common.Strings

Imports C1.Win.C1InputPanel

Imports System.Data.SqlClient

#End Region

Partial Public Class FormSQLConnection
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements IColorSchema

#Region "Class field declarations"

#End Region

	''' <summary>
	''' Builds the list in a fixed order: each known data source's server, then LOCALHOST, then
	''' MyServerName if given, and "&lt;Browse servers&gt;" last. The text then becomes the current
	''' data source's server, or LOCALHOST when there is none.
	''' </summary>
	Private Sub InitialiseServers(Optional ByVal MyServerName As String = "")

		Dim MyString As New CPStrings
		Dim udtDS As DataSource
		Dim strItemName As String

		' Kept True until the list and text are final, so txtDSName_TextChanged ignores the
		' changes made here.
		mvarFirstPass = True

		Me.CboServers.Items.Clear()

		If Not Me.DataSource Is Nothing AndAlso Me.DataSourceClient.DataSources.Count > 0 Then
			For Each udtDS In Me.DataSourceClient.DataSources
				MyString.Add(udtDS.ServerName)
			Next
		End If

		MyString.Add("LOCALHOST")

		If Not String.IsNullOrEmpty(MyServerName) Then
			MyString.Add(MyServerName)
		End If

		MyString.Add("<Browse servers>")

		If MyString.Count > 0 Then
			For Each strItemName In MyString
				Me.CboServers.Items.Add(New InputOption(strItemName))
			Next
		End If

		Me.CboServers.SelectedIndex = 0

		If Not mvarDataSource Is Nothing Then
			Me.CboServers.Text = mvarDataSource.ServerName
		Else
			Me.CboServers.Text = "LOCALHOST"
		End If

		mvarFirstPass = False

		Call UpdateButtonStatus()

	End Sub

	''' <summary>
	''' Execute returns True when a server was chosen. With a domain the full name joins both parts,
	''' e.g. "DOMAIN" and "SQL1" give "DOMAIN\SQL1", but the combo shows only "SQL1".
	''' </summary>
	Private Sub OnSelectServer()

		Dim mdlDialogSelectServer As DialogSelectServer
		Dim strServer As String = String.Empty
		Dim blnReload As Boolean

		mdlDialogSelectServer = New DialogSelectServer(Me.ColorSchema)

		mdlDialogSelectServer.Owner = Me
		blnReload = mdlDialogSelectServer.Execute()

		If blnReload Then

			If mdlDialogSelectServer.DomainName <> "" Then
				mvarServerFullName = mdlDialogSelectServer.DomainName & "\" & mdlDialogSelectServer.ServerName
				mvarDomainName = mdlDialogSelectServer.DomainName
				strServer = mdlDialogSelectServer.DomainName & "\" & mdlDialogSelectServer.ServerName
			Else
				mvarDomainName = ""
				mvarServerFullName = mdlDialogSelectServer.ServerName
				strServer = mdlDialogSelectServer.ServerName
			End If

			mvarServerName = mdlDialogSelectServer.ServerName

			' InitialiseServers resets the text, and through UpdateButtonStatus mvarServerName, to the
			' data source name or LOCALHOST, so the chosen server must be set after it, from the dialog.
			Call InitialiseServers(mvarServerName)

			Me.CboServers.Text = mdlDialogSelectServer.ServerName
		Else
			' On cancel the combo goes back to its first entry.
			If Me.CboServers.SelectedIndex >= 0 Then
				Me.CboServers.SelectedIndex = 0
			End If
		End If

		' The dialog is closed, detached from this form and disposed so no owned form remains.
		Call mdlDialogSelectServer.Close()
		Call Me.RemoveOwnedForm(mdlDialogSelectServer)
		Call mdlDialogSelectServer.Dispose()

		mdlDialogSelectServer = Nothing

	End Sub

	''' <summary>
	''' OK needs a server, a database and a data source name, and under standard logon also a user
	''' name and password. The database button needs only a server.
	''' </summary>
	Private Sub UpdateButtonStatus()

		Dim blnResult As Boolean

		Me.ButtonOK.Enabled = False

		' Each call clears the domain and takes the server and database names from the current text.
		mvarDomainName = ""
		mvarServerName = Me.CboServers.Text
		mvarDatabaseName = Me.CboDatabases.Text

		blnResult = Me.CboServers.Text.Length > 0
		Me.ButtonSelectDatabase.Enabled = blnResult

		blnResult = blnResult AndAlso (Me.CboDatabases.Text.Length > 0)
		blnResult = blnResult AndAlso (Me.txtDSName.Text.Length > 0)

		If Me.RBStandardLogon.Checked Then
			blnResult = blnResult AndAlso (Me.textBoxUserName.Text.Length > 0)
			blnResult = blnResult AndAlso (Me.textBoxPassword.Text.Length > 0)
		End If

		' The first checked logon option wins; credential fields are usable only under standard
		' logon.
		Select Case True
			Case Me.RBIntegratedLogon.Checked
				Me.textBoxUserName.Enabled = False
				Me.textBoxPassword.Enabled = False
				Me.LabelUsername.Enabled = False
				Me.LabelPassword.Enabled = False

			Case Me.RBStandardLogon.Checked
				Me.LabelUsername.Enabled = True
				Me.LabelPassword.Enabled = True
				Me.textBoxUserName.Enabled = True
				Me.textBoxPassword.Enabled = True
		End Select

		Me.ButtonOK.Enabled = blnResult

	End Sub

	Private Function GetUserName() As String

		Dim strMessage As String
		Dim blnFound As Boolean

		strMessage = String.Empty

		If Not System.Windows.Forms.SystemInformation.UserDomainName Is Nothing Then
			strMessage = System.Windows.Forms.SystemInformation.UserDomainName
		End If

		blnFound = Not String.Equals(strMessage, String.Empty)

		If blnFound Then
			strMessage &= "\"
		End If

		If Not System.Windows.Forms.SystemInformation.UserName Is Nothing Then
			strMessage &= System.Windows.Forms.SystemInformation.UserName
		End If

		Return strMessage

	End Function

	''' <summary>
	''' Valid when the trimmed name contains none of \ / : * ? " &lt; &gt; |; e.g. "Sales/2" shows
	''' the warning and returns False.
	''' </summary>
	Private Function CheckItemName(ByRef MyName As String) As Boolean

		Dim blnIsValid As Boolean

		blnIsValid = (MyName.Trim.IndexOfAny(New Char() {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}) = -1)

		If blnIsValid Then
			CheckItemName = True
		Else
			MessageBox.Show("Invalid item name." & vbCr &
			"Since item naming is strictly followed." &
			"Item cannot contain any of the following character." & vbCr &
			"The invalid characters are: '\','/', ':', '*','?','""','<','>',|'",
			"Item Name checking",
			MessageBoxButtons.OK,
			MessageBoxIcon.Warning)

			CheckItemName = False
		End If

	End Function

	''' <summary>
	''' Ignored while mvarFirstPass is set by InitialiseServers.
	''' </summary>
	Private Sub txtDSName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDSName.TextChanged

		If Not mvarFirstPass Then
			mvarDSName = Me.txtDSName.Text
			Call UpdateButtonStatus()
		End If

	End Sub

	''' <summary>
	''' Empty when the server or database text is empty. E.g. LOCALHOST, database Sales and
	''' integrated logon give "Data Source=LOCALHOST;Initial Catalog=Sales;Integrated
	''' Security=True".
	''' </summary>
	Private Function GetConnectionString() As String

		Dim sglConnectionString As SqlConnectionStringBuilder

		If String.IsNullOrEmpty(Me.CboServers.Text) Then
			GetConnectionString = String.Empty
		ElseIf String.IsNullOrEmpty(Me.CboDatabases.Text) Then
			GetConnectionString = String.Empty
		Else
			sglConnectionString = New SqlConnectionStringBuilder

			With sglConnectionString
				.DataSource = Me.CboServers.Text
				.InitialCatalog = Me.CboDatabases.Text

				' If neither logon option is checked, no credentials are added.
				Select Case True
					Case Me.RBIntegratedLogon.Checked
						.IntegratedSecurity = True

					Case Me.RBStandardLogon.Checked
						.UserID = Me.textBoxUserName.Text
						.Password = Me.textBoxPassword.Text
				End Select
			End With

			GetConnectionString = sglConnectionString.ConnectionString
		End If

		Return GetConnectionString

	End Function

End Class
