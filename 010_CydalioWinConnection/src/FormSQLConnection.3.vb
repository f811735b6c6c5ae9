' Dialog form that collects a SQL Server data source definition (name from the server combo text,
' server, database, and either integrated logon or a user name and password). Depending on
' mvarIsEdit, it registers the definition as new or replaces an existing one through the
' DataSourceClient given to the constructor. While the constructor loads language, images and the
' server list, mvarFirstPass is set so the combo box and data source change handlers skip their
' work until setup ends. The OK handler builds a DataSource, passes it to RegisterDatasource or
' UpdateDataSource, and closes with DialogOk set. DialogOk and DataSource expose the outcome once
' the form closes.
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Solutions


Partial Public Class FormSQLConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements Cydalio.Common.IColorSchema

#Region "Fields"

#End Region

#Region "Constructor"
    Public Sub New(ByRef MyDataSourceClient As DataSourceClient,
                   ByVal MyImageList As ImageList,
                    ByVal myColorSchema As Constants.ColorSchemaEnum)

        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()

        ' Paired with KeyPreview set to True below, this lets the form's KeyDown handler see
        ' keystrokes before the focused control does.
        AddHandler Me.KeyDown, New KeyEventHandler(AddressOf DialogPopupCreateFile_KeyDown)

        Me.UpdateButtonStatus()
        ' Set after the first UpdateButtonStatus and cleared only near the end, so the TextChanged
        ' and SelectedIndexChanged handlers return at once while SetLanguage and InitialiseServers
        ' fill the controls.
        Me.mvarFirstPass = True
        Me.SetLanguage()

        mvarDataSourceClient = MyDataSourceClient
        ' The dialog starts in create mode with no data source and an empty name, so OK takes the
        ' RegisterDatasource path.
        Me.mvarDataSource = Nothing
        Me.mvarIsEdit = False
        Me.mvarDSName = String.Empty

        Me.SetImages(MyImageList)

        Me.textBoxUserName.Text = Me.GetUserName()
        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema

        ' Filling the server list can raise combo box events, which the first-pass flag
        ' suppresses. The final UpdateButtonStatus call then refreshes the buttons once against
        ' the loaded list.
        Me.InitialiseServers("")
        Me.mvarFirstPass = False

        Call Me.UpdateButtonStatus()
    End Sub

#End Region

#Region "Public Properties"


    ''' <summary>
    ''' Getter and setter round-trip each of the six listed schemas; for example, setting Health
    ''' selects Office2010Black and reading it back returns Health. Any other visual style reads as
    ''' None, and a schema outside the six leaves the style unchanged.
    ''' </summary>
    Public Property ColorSchema As Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return Constants.ColorSchemaEnum.Union
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return Constants.ColorSchemaEnum.None
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return Constants.ColorSchemaEnum.Population
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return Constants.ColorSchemaEnum.Health
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return Constants.ColorSchemaEnum.Location
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return Constants.ColorSchemaEnum.Infrastructure
                Case Else
                    Return Constants.ColorSchemaEnum.None
            End Select
        End Get
        Set(MyValue As Constants.ColorSchemaEnum)
            Select Case MyValue
                Case Constants.ColorSchemaEnum.None
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                Case Constants.ColorSchemaEnum.Population
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver

                Case Constants.ColorSchemaEnum.Union
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black

                Case Constants.ColorSchemaEnum.Location
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                Case Constants.ColorSchemaEnum.Infrastructure
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver

                Case Constants.ColorSchemaEnum.Health
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Cancel sets this False explicitly; it becomes True only when the OK handler reaches its
    ''' closing lines.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property DataSourceClient() As DataSourceClient
        Get
            Return mvarDataSourceClient
        End Get
    End Property

    ''' <summary>
    ''' Nothing in create mode until OK builds one. In edit mode it is replaced by the new object
    ''' only after UpdateDataSource succeeds.
    ''' </summary>
    Public ReadOnly Property DataSource() As DataSource
        Get
            Return mvarDataSource
        End Get
    End Property
#End Region

#Region "Events"
    Private Sub OnDataSourceChanged(ByVal MySender As System.Object,
                               ByVal e As System.EventArgs)

        ' Events raised while the constructor is still loading controls are ignored.
        If Me.mvarFirstPass = True Then Exit Sub

        Call Me.UpdateButtonStatus()


    End Sub


    Private Sub OnButtonCancelClick(ByVal MySender As System.Object,
                               ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.mvarDialogOk = False
        Me.Close()
    End Sub

    Private Sub OnButtonOkClick(ByVal MySender As System.Object,
                                ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim myFlag As Boolean
        Dim myDataSource As DataSource
        Dim myApplicationError As ApplicationError
        Dim myNewConnectionType As String
        Dim myApplicationErrorRegister As ApplicationError
        Dim myConnectionType As String


        Try

            ' In edit mode there must be an existing data source to replace. The name comes from
            ' the server combo text and must be non-empty and pass CheckItemName. Any failed check
            ' exits silently and leaves the dialog open.
            If Me.mvarIsEdit = True Then

                myFlag = (Me.mvarDataSource Is Nothing)
                If myFlag = True Then Exit Sub

                Me.mvarDSName = Me.CboServers.Text

                myFlag = String.IsNullOrEmpty(Me.mvarDSName)
                If myFlag = True Then Exit Sub

                myFlag = Not Me.CheckItemName(Me.mvarDSName)
                If myFlag = True Then Exit Sub

                myConnectionType = DataSourceType.DS_MICROSOFT_SQL_SERVER
                myDataSource = Nothing

                ' With integrated logon, the database comes from the combo box text and no
                ' credentials are passed. Otherwise the database comes from mvarDatabaseName and
                ' the user name and password boxes are passed.
                myFlag = Me.RBIntegratedLogon.Checked
                If myFlag = True Then
                    myDataSource = New DataSource(Me.mvarDataSourceClient,
                                                  Me.mvarDSName,
                                                  Me.mvarServerName,
                                                  Me.CboDatabases.Text,
                                                  String.Empty,
                                                  myConnectionType)
                Else
                    myDataSource = New DataSource(Me.mvarDataSourceClient,
                                                  Me.mvarDSName,
                                                  Me.mvarServerName,
                                                  Me.mvarDatabaseName,
                                                  String.Empty,
                                                  myConnectionType,
                                                  Me.textBoxUserName.Text,
                                                  Me.textBoxPassword.Text)
                End If

                ' After construction the type is set to "MSSQL".
                myFlag = (myDataSource IsNot Nothing)
                If myFlag = True Then
                    myDataSource.Type = DataSourceType.DS_MICROSOFT_SQL_SERVER
                End If

                myApplicationError = Nothing
                ' UpdateDataSource receives both the old and the new object. A False result leaves
                ' the old object in mvarDataSource.
                myFlag = Not Me.mvarDataSourceClient.UpdateDataSource(Me.mvarDataSource,
                                                                      myDataSource,
                                                                      myApplicationError)

                If myFlag = True Then
                    ' If the client fails without supplying an error, a generic critical error is
                    ' built so the message box always has a description.
                    If myApplicationError Is Nothing Then
                        myApplicationError = New ApplicationError(ErrorTypeEnum.Application,
                                                                  ErrorSeverityEnum.Critical,
                                                                  65535,
                                                                  "DataSource is not valid.",
                                                                  "DataSourceClient",
                                                                  "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
                    End If

                    MessageBox.Show(Me,
                        myApplicationError.Description,
                        "Error editing Data Source",
                        MessageBoxButtons.OK,
                      MessageBoxIcon.Error)
                    ' Returning here skips the closing lines, so the user can correct the entries
                    ' and press OK again.
                    Exit Sub
                End If

                Me.mvarDataSource = myDataSource
                ' Changed is called on the new object only after the update has succeeded.
                Call Me.mvarDataSource.Changed()

            Else

                ' The create path starts by discarding any earlier object, so a new DataSource is
                ' built from the current control values.
                Me.mvarDataSource = Nothing

                ' The name check runs on the current mvarDSName, before the fallback below
                ' substitutes the server combo text for an empty name.
                myFlag = Not Me.CheckItemName(Me.mvarDSName)
                If myFlag = True Then Exit Sub

                myFlag = String.IsNullOrEmpty(Me.mvarDSName)
                If myFlag = True Then
                    Me.mvarDSName = Me.CboServers.Text
                End If

                myNewConnectionType = DataSourceType.DS_MICROSOFT_SQL_SERVER

                myFlag = String.IsNullOrEmpty(Me.mvarDSName)
                If myFlag = True Then Exit Sub

                ' Same credential choice as the edit path: integrated logon uses the combo box
                ' database and no user name or password.
                myFlag = Me.RBIntegratedLogon.Checked
                If myFlag = True Then
                    Me.mvarDataSource = New DataSource(Me.mvarDataSourceClient,
                                                       Me.mvarDSName,
                                                       Me.mvarServerName,
                                                       Me.CboDatabases.Text,
                                                       String.Empty,
                                                       myNewConnectionType)
                Else
                    Me.mvarDataSource = New DataSource(Me.mvarDataSourceClient,
                                                       Me.mvarDSName,
                                                       Me.mvarServerName,
                                                       Me.mvarDatabaseName,
                                                       String.Empty,
                                                       myNewConnectionType,
                                                       Me.textBoxUserName.Text,
                                                       Me.textBoxPassword.Text)
                End If

                myFlag = (Me.mvarDataSource IsNot Nothing)
                If myFlag = True Then
                    Me.mvarDataSource.Type = DataSourceType.DS_MICROSOFT_SQL_SERVER
                End If

                myApplicationErrorRegister = Nothing
                ' RegisterDatasource reports failure through its return value and fills the ByRef
                ' error object when it can.
                myFlag = Not Me.mvarDataSourceClient.RegisterDatasource(Me.mvarDataSource,
                                                                        myApplicationErrorRegister)

                If myFlag = True Then
                    If myApplicationErrorRegister Is Nothing Then
                        myApplicationErrorRegister = New ApplicationError(ErrorTypeEnum.Application,
                                                                          ErrorSeverityEnum.Critical,
                                                                          65535,
                                                                          "DataSource is not valid.",
                                                                          "DataSourceClient",
                                                                          "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
                    End If

                    MessageBox.Show(Me,
                        myApplicationErrorRegister.Description,
                        "Error creating Data Source",
                        MessageBoxButtons.OK,
                      MessageBoxIcon.Error)
                    ' On failure the dialog stays open with DialogOk unchanged, and the message
                    ' box title distinguishes creating from editing.
                    Exit Sub
                End If
            End If

        Catch ex As Exception

        End Try

        ' Reached whenever neither path returned early, so DialogOk reads True after the form
        ' closes.
        Me.mvarDialogOk = True
        Me.Close()

    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As System.Object,
                             ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Private Sub cboServers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboServers.SelectedIndexChanged

        Dim myFlag1 As Boolean

        Dim myFlag As Boolean
        Dim myInitInd As Boolean

        ' Selections made while the constructor fills the server list are ignored.
        myFlag = (Me.mvarFirstPass = True)
        If myFlag Then Exit Sub

        myInitInd = Me.CboServers.SelectedIndex >= 0

        If myInitInd Then

            ' Only the last entry of the server list triggers OnSelectServer; with four items,
            ' that is index 3. Other selections, and index -1 when nothing is selected, do nothing
            ' here.
            myFlag1 = (Me.CboServers.SelectedIndex = (Me.CboServers.Items.Count - 1))

            If myFlag1 = True Then
                Me.OnSelectServer()
            End If

        End If

    End Sub

#End Region

    Private Sub CboServers_TextChanged(sender As Object, e As EventArgs) Handles CboServers.TextChanged

        ' After construction, every edit of the server text re-evaluates the button state, so
        ' typing a name counts as well as picking one.
        If Me.mvarFirstPass = True Then Exit Sub

        Call Me.UpdateButtonStatus()

    End Sub


End Class
