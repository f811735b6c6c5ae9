' A dialog that gathers a SQL Server name, logon mode, credentials, database and data source name,
' tests them by opening a SqlConnection, and then builds and authenticates a PowerPanelsRepository
' from the same field values. The Select Database button fills the combo with the server's
' database list, and clicking an entry sets the combo text and may suggest a data source name.
' UpdateButtonStatus is the one place that enables the OK and Select Database buttons and the
' credential fields; the change handlers call it only after the constructor clears mvarFirstPass.
' DialogOk and Repository expose the outcome once the form hides itself.
Imports Cydalio.ClearView
Imports System.Data.SqlClient
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel

Imports PowerPanels.Repositories
Imports Cydalio.Common

Namespace Global.Cydalio.Win.Repository
Public Class FormConnectToRepository
    Inherits C1RibbonForm
    Implements IColorSchema

    '**************************
    '* Private Variables
    '**************************
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Set to False at the start of every OK attempt and on Cancel, and set to True only when both
    ''' the connection test and authentication succeed.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' Stays Nothing until OK gets past the connection test, and is reset to Nothing if building or
    ''' authenticating the repository throws.
    ''' </summary>
    Private mvarRepository As PowerPanelsRepository

    '**************************
    '* Constructors
    '**************************
    Public Sub New(ByVal MyImageList As ImageList, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ImageList16 = MyImageList

        Me.ColorSchema = myColorSchema

        ' Add any initialization after the InitializeComponent() call.
        Me.textBoxServer.Text = System.Environment.MachineName
        Me.textBoxServer.Focus()

        ' Setting the server text above fires TextChanged while this flag is still True, so the
        ' handler returns early; the explicit call below then sets the first enable state once.
        mvarFirstPass = False
        mvarRepository = Nothing

        ' With the machine name already filled in, Select Database starts enabled, while OK starts
        ' disabled because no database has been chosen.
        UpdateButtonStatus()
    End Sub

    Private ImageList16 As ImageList

    ''' <summary>
    ''' Any VisualStyle not listed leaves the getter's Select without a match, so it returns the
    ''' enum's default value; an unlisted value passed to the setter leaves VisualStyle unchanged.
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Select Case Me.VisualStyle
                Case VisualStyle.Office2010Black
                    Return Cydalio.Common.Constants.ColorSchemaEnum.colorSchemaMidnight

                Case VisualStyle.Office2010Blue
                    Return Cydalio.Common.Constants.ColorSchemaEnum.colorSchemaBlue

                Case VisualStyle.Office2010Silver
                    Return Cydalio.Common.Constants.ColorSchemaEnum.colorSchemaSilver

                Case VisualStyle.Office2007Blue
                    Return Cydalio.Common.Constants.ColorSchemaEnum.ColorSchemaOld2

                Case VisualStyle.Office2007Black
                    Return Cydalio.Common.Constants.ColorSchemaEnum.ColorSchemaOld1

                Case VisualStyle.Office2007Silver
                    Return Cydalio.Common.Constants.ColorSchemaEnum.ColorSchemaOld3
            End Select

        End Get

        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            Select Case MyValue
                Case Cydalio.Common.Constants.ColorSchemaEnum.colorSchemaMidnight
                    Me.VisualStyle = VisualStyle.Office2010Black
                    Return

                Case Cydalio.Common.Constants.ColorSchemaEnum.colorSchemaBlue
                    Me.VisualStyle = VisualStyle.Office2010Blue
                    Return

                Case Cydalio.Common.Constants.ColorSchemaEnum.colorSchemaSilver
                    Me.VisualStyle = VisualStyle.Office2010Silver
                    Return

                Case Cydalio.Common.Constants.ColorSchemaEnum.ColorSchemaOld2
                    Me.VisualStyle = VisualStyle.Office2007Blue

                Case Cydalio.Common.Constants.ColorSchemaEnum.ColorSchemaOld1
                    Me.VisualStyle = VisualStyle.Office2007Black

                Case Cydalio.Common.Constants.ColorSchemaEnum.ColorSchemaOld3
                    Me.VisualStyle = VisualStyle.Office2007Silver

            End Select
        End Set
    End Property


    Public ReadOnly Property DialogOk() As Boolean
        Get
            '********************************************************************************
            '* Properties:		- DialogOk
            '* Description:	- Returns if the user hit the OK Button
            '********************************************************************************

            DialogOk = mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' This can be non-Nothing yet unauthenticated when AuthenticateUser fails without throwing,
    ''' and it keeps its value after Cancel, so DialogOk is the flag that tells whether it is
    ''' usable.
    ''' </summary>
    Public ReadOnly Property Repository() As PowerPanelsRepository
        Get

            Repository = mvarRepository
        End Get
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        '********************************************************************************
        '* Procedure:			- OnButtonCancelClick
        '* Description:		- Called when the Cancel button is hit.  Hides this dialog
        '********************************************************************************

        mvarDialogOk = False
        ' Hide rather than Close keeps the form alive, so DialogOk and Repository can still be
        ' read afterwards.
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        '********************************************************************************
        '* Procedure:			- OnButtonOkClick
        '* Description:		- Called when the OK button is hit.  Tests the connection,
        '*						authenticates against the repository and hides this dialog
        '********************************************************************************

        Dim bOk As Boolean
        Dim MyConnectionString As String
        Dim Appl As ErrorInfo.ApplicationError

        '**************************
        '* Test the Connection
        '**************************
        mvarDialogOk = False
        MyConnectionString = Me.GetConnectionString()
        ' Here bOk means the string is empty, which happens when the server or database is blank;
        ' the method returns with DialogOk False and shows no message.
        bOk = String.IsNullOrEmpty(MyConnectionString)
        If (bOk) Then
            Return
        End If

        Try
            ' The Using block closes this connection straight away; it only proves the settings
            ' work, and the repository opens its own connection from the field values.
            Using MySqlConnection As New SqlConnection(MyConnectionString)
                MySqlConnection.Open()
                bOk = (MySqlConnection.State = ConnectionState.Open)
                If (bOk) Then
                    Me.mvarDialogOk = True
                End If
            End Using

        Catch MyException As Exception
            ' A failed open leaves mvarDialogOk False, so the authentication block below is
            ' skipped and the dialog stays open.
            MessageBox.Show(MyException.Message, "PowerPanels")
        End Try

        bOk = Me.mvarDialogOk
        If (bOk) Then
            mvarDialogOk = False

            Try
                Dim Ok As Boolean = True

                ' If neither radio button is checked, neither branch runs and mvarRepository keeps
                ' whatever it already held.
                If Me.RBIntegratedLogon.Checked = Ok Then
                    mvarRepository = New PowerPanelsRepository(Me.txtDSName.Text, String.Empty, Me.textBoxServer.Text, Me.CboDatabases.Text, String.Empty, String.Empty)
                ElseIf Me.RBStandardLogon.Checked = Ok Then
                    mvarRepository = New PowerPanelsRepository(Me.txtDSName.Text, String.Empty, Me.textBoxServer.Text, Me.CboDatabases.Text, Me.textBoxUserName.Text, Me.textBoxPassword.Text)
                End If

                bOk = (Not (mvarRepository Is Nothing))
                If (bOk) Then
                    Appl = Nothing
                    ' Whether OK succeeds is decided below from the repository's Authenticated
                    ' property, not from this return value.
                    bOk = mvarRepository.AuthenticateUser(Appl)
                End If

            Catch ex As Exception
                ' Any exception thrown while building or authenticating discards the repository,
                ' so DialogOk ends False and no message is shown.
                mvarRepository = Nothing
            End Try

            mvarDialogOk = ((mvarRepository IsNot Nothing) AndAlso mvarRepository.Authenticated)
        End If

        bOk = Me.mvarDialogOk
        If (bOk) Then
            ' The dialog hides only on success; after any failure it stays open so the user can
            ' correct the settings.
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Builds a connection string with no InitialCatalog, so the login lands in its default
    ''' database, then lists every database the login can see through the Databases schema
    ''' collection.
    ''' </summary>
    Private Sub OnButtonSelectDatabase(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectDatabase.Click
        Dim MySqlConnectionStringBuilder As SqlConnectionStringBuilder
        Dim MyDataRow As DataRow
        Dim MyItem As InputOption
        Dim bOk As Boolean

        MySqlConnectionStringBuilder = New SqlConnectionStringBuilder()

        MySqlConnectionStringBuilder.DataSource = Me.textBoxServer.Text

        Dim Ok As Boolean = True
        If Me.RBIntegratedLogon.Checked = Ok Then
            MySqlConnectionStringBuilder.IntegratedSecurity = True
        ElseIf Me.RBStandardLogon.Checked = Ok Then
            MySqlConnectionStringBuilder.UserID = Me.textBoxUserName.Text
            MySqlConnectionStringBuilder.Password = Me.textBoxPassword.Text
        End If

        ' The list is cleared before the query, so a failed query leaves it empty instead of
        ' stale.
        Me.CboDatabases.Items.Clear()

        Try
            Using MySqlConnection As New SqlConnection(MySqlConnectionStringBuilder.ToString())
                MySqlConnection.Open()
                bOk = (MySqlConnection.State = ConnectionState.Open)
                If (bOk) Then
                    ' The Databases schema collection returns one row per database, with its name
                    ' in the DATABASE_NAME column.
                    Dim MyDataTable As DataTable = (CType(MySqlConnection.GetSchema(SqlClientMetaDataCollectionNames.Databases), DataTable))
                    bOk = ((Not (MyDataTable) Is Nothing) AndAlso (MyDataTable.Rows.Count > 0))
                    If (bOk) Then
                        For Each MyDataRow In MyDataTable.Rows
                            MyItem = New InputOption
                            MyItem.Text = CType(MyDataRow("DATABASE_NAME"), String)
                            Me.CboDatabases.Items.Add(MyItem)
                            ' Each option gets its own Click handler, which copies the name into
                            ' the combo text and passes it to UpdateButtonStatus.
                            AddHandler MyItem.Click, New EventHandler(AddressOf OnDatabaseCubeChanged)
                        Next MyDataRow
                    End If
                End If
            End Using
        Catch MyException As Exception
        End Try

        bOk = (Me.CboDatabases.Items.Count > 0)
        If (bOk) Then
            ' The first database is preselected so the combo is not left blank whenever any
            ' databases were returned.
            Me.CboDatabases.SelectedIndex = 0
        End If

    End Sub

    Private Sub OnDatabaseCubeChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyInputOption As InputOption

        If (MySender Is Nothing) Then
            Return
        End If
        MyInputOption = TryCast(MySender, InputOption)
        If (MyInputOption Is Nothing) Then
            Return
        End If
        Me.CboDatabases.Text = MyInputOption.Text
        ' Passing the name lets UpdateButtonStatus fill an empty data source name field.
        UpdateButtonStatus(MyInputOption.Text)
    End Sub

    Private Sub CboDatabases_SelectedIndexChanged(ByVal MySender As Object, ByVal e As EventArgs) Handles CboDatabases.SelectedIndexChanged

        If mvarFirstPass Then Return

        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' MyDatabaseName is passed only from OnDatabaseCubeChanged. For example, with database
    ''' "Sales", server "SRV1" and an empty txtDSName, the data source name becomes "Sales(SRV1)"; a
    ''' name already typed is never overwritten.
    ''' </summary>
    Private Sub UpdateButtonStatus(Optional ByVal MyDatabaseName As String = "")
        Dim IsConnectedToServer As Boolean
        Dim Ok As Boolean
        Dim MyConnectionType As Boolean

        IsConnectedToServer = False

        MyConnectionType = ((Not String.IsNullOrEmpty(MyDatabaseName)) AndAlso String.IsNullOrEmpty(Me.txtDSName.Text))
        If (MyConnectionType) Then
            Me.txtDSName.Text = MyDatabaseName & "(" & Me.textBoxServer.Text & ")"
        End If
        ButtonOK.Enabled = False

        ' Despite its name, IsConnectedToServer only tracks whether the required fields are
        ' non-empty; no connection is made here. With integrated logon, server "SRV1", database
        ' "Sales" and name "Sales(SRV1)", OK ends up enabled.
        IsConnectedToServer = (Me.textBoxServer.Text.Length > 0)
        Me.ButtonSelectDatabase.Enabled = IsConnectedToServer
        IsConnectedToServer = (IsConnectedToServer AndAlso (Me.CboDatabases.Text.Length > 0))
        IsConnectedToServer = (IsConnectedToServer AndAlso (Me.txtDSName.Text.Length > 0))

        Ok = True
        If (Ok = Me.RBIntegratedLogon.Checked) Then
            Me.textBoxUserName.Enabled = False
            Me.textBoxPassword.Enabled = False
            Me.LabelUsername.Enabled = False
            Me.LabelPassword.Enabled = False
        ElseIf (Ok = Me.RBStandardLogon.Checked) Then
            Me.LabelUsername.Enabled = True
            Me.LabelPassword.Enabled = True
            Me.textBoxUserName.Enabled = True
            Me.textBoxPassword.Enabled = True
        End If

        MyConnectionType = Me.RBStandardLogon.Checked
        If (MyConnectionType) Then
            ' Under standard logon, a user name or password made only of spaces trims to length 0
            ' and keeps OK disabled, although GetConnectionString uses the untrimmed text.
            IsConnectedToServer = (IsConnectedToServer AndAlso (Me.textBoxUserName.Text.Trim().Length > 0))
            IsConnectedToServer = (IsConnectedToServer AndAlso (Me.textBoxPassword.Text.Trim().Length > 0))
        End If
        ButtonOK.Enabled = IsConnectedToServer
    End Sub

    ''' <summary>
    ''' Wired only to RBStandardLogon, so only a change in that button's checked state refreshes the
    ''' enable state.
    ''' </summary>
    Private Sub OnRBCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBStandardLogon.CheckedChanged
        If mvarFirstPass Then Return

        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' One handler covers the server, user name and password boxes; typing in txtDSName or the
    ''' combo is not hooked here, so those edits do not refresh the OK button through this path.
    ''' </summary>
    Private Sub textBoxServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textBoxServer.TextChanged, textBoxUserName.TextChanged, textBoxPassword.TextChanged
        If mvarFirstPass Then Return

        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Returns an empty string when the server or database is blank, which OnButtonOkClick treats
    ''' as a reason to stop. Otherwise it adds InitialCatalog, unlike the Select Database string;
    ''' for example, server "SRV1", database "Sales" and integrated logon give "Data
    ''' Source=SRV1;Initial Catalog=Sales;Integrated Security=True".
    ''' </summary>
    Private Function GetConnectionString() As String
        Dim ConnectionString As String
        Dim MySqlConnectionStringBuilder As SqlConnectionStringBuilder
        Dim Ok As Boolean
        Dim bOk As Boolean

        bOk = String.IsNullOrEmpty(Me.textBoxServer.Text)
        If (bOk) Then
            ConnectionString = String.Empty
        Else
            bOk = String.IsNullOrEmpty(Me.CboDatabases.Text)
            If (bOk) Then
                ConnectionString = String.Empty
            Else
                MySqlConnectionStringBuilder = New SqlConnectionStringBuilder()
                MySqlConnectionStringBuilder.DataSource = Me.textBoxServer.Text
                MySqlConnectionStringBuilder.InitialCatalog = Me.CboDatabases.Text

                Ok = True
                If (Ok = Me.RBIntegratedLogon.Checked) Then
                    MySqlConnectionStringBuilder.IntegratedSecurity = True
                ElseIf (Ok = Me.RBStandardLogon.Checked) Then
                    MySqlConnectionStringBuilder.UserID = Me.textBoxUserName.Text
                    MySqlConnectionStringBuilder.Password = Me.textBoxPassword.Text
                End If

                ConnectionString = MySqlConnectionStringBuilder.ToString()
            End If
        End If
        Return ConnectionString
    End Function

End Class
End Namespace
