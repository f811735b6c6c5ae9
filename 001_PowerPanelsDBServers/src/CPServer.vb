' Abstract base for database server wrappers: the shared GetServer factory picks a concrete
' subclass by server kind, callers then supply credentials, and the class composes a connection
' string from its protected fields. SetUserCredentials fills in defaults, builds the string and
' then marks the user registered. SetConnectionProperties rebuilds the string only once that flag
' is set, so credentials must be supplied before a later data-source change takes effect.
' Subclasses implement the connection test and the query-execution members.
Imports Cydalio.Common.Constants

Public MustInherit Class CPServer
    Implements ICPServer

#Region " Declaration and Constants "

    ''' <summary>
    ''' Assigned from SetUserCredentials' MyProvider argument; it starts at the enum's zero value.
    ''' </summary>
    Protected mvarProvider As Cydalio.Common.Constants.OleDBProviderEnum = 0

    Protected mvarProviderName As String
    Protected mvarServerName As String
    Protected mvarDatabaseName As String
    Protected mvarUserName As String
    Protected mvarPassword As String
    Protected mvarUserRegistered As Boolean
    Protected mvarConnectionString As String
    Protected mvarLogonMode As UserLogonMode
    Protected mvarURL As String
    ''' <summary>
    ''' Private and assigned only in the constructor, so no subclass can change it, and
    ''' SetConnectionProperties takes its MSSqlServer branch for every instance.
    ''' </summary>
    Private mvarServerType As ServerEnum

#End Region

#Region " General Methods "

    ''' <summary>
    ''' Defaults point at the local machine with the current Windows user and Integrated logon. The
    ''' connection string stays empty until SetUserCredentials runs.
    ''' </summary>
    Protected Sub New()
        mvarServerType = ServerEnum.MSSqlServer
        mvarProviderName = String.Empty
        mvarServerName = Environment.MachineName
        mvarDatabaseName = String.Empty
        mvarUserName = Environment.UserName
        mvarPassword = String.Empty
        mvarUserRegistered = False
        mvarConnectionString = String.Empty
        mvarLogonMode = UserLogonMode.Integrated
        mvarURL = String.Empty
    End Sub

    ''' <summary>
    ''' Unrecognised values return Nothing, so callers must check the result. Called with no
    ''' argument, it yields a CPSqlServer.
    ''' </summary>
    Public Shared Function GetServer(Optional ByVal MyServerType As ServerEnum = ServerEnum.MSSqlServer) As CPServer
        Select Case MyServerType
            Case ServerEnum.MSSqlServer
                Return New CPSqlServer
            Case ServerEnum.OracleServer
                Return New CPOracleServer
            Case ServerEnum.ODBCServer
                Return New CPOdbcServer
            Case ServerEnum.OleDBServer
                Return New CPOledbServer
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns quietly on a null or empty builder, and any exception inside is swallowed. Only the
    ''' "Data Source" key is read, and only in the SQL Server branch.
    ''' </summary>
    Public Sub SetConnectionProperties(ByVal MyConnectionStringBuilder As System.Data.Common.DbConnectionStringBuilder, _
                                    Optional ByVal MyProvider As Cydalio.Common.Constants.OleDBProviderEnum = 0)
        Try
            If MyConnectionStringBuilder Is Nothing Then
                Exit Sub
            End If

            If MyConnectionStringBuilder.Count <= 0 Then
                Exit Sub
            End If

            Select Case mvarServerType
                Case ServerEnum.MSSqlServer
                    If MyConnectionStringBuilder.ContainsKey("Data Source") Then
                        mvarServerName = CStr(MyConnectionStringBuilder("Data Source"))
                        ' The string is rebuilt only after registration, because before that the
                        ' database name is still empty and the result would hold "Initial
                        ' Catalog=; ".
                        If mvarUserRegistered Then
                            SetConnectString()
                        End If
                    End If
                Case ServerEnum.OracleServer

                Case ServerEnum.ODBCServer

                Case ServerEnum.OleDBServer

            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Null or empty arguments fall back to defaults: the data source becomes the machine name, the
    ''' database becomes PowerPanelsRepository, the user becomes the current Windows user, and the
    ''' password becomes empty. Logon mode, provider and URL are stored exactly as passed.
    ''' </summary>
    Public Sub SetUserCredentials(Optional ByVal MyDataSource As String = "", Optional ByVal MyDatabaseName As String = "PowerPanelsRepository", _
                                    Optional ByVal MyUserName As String = "", Optional ByVal MyPassword As String = "", Optional ByVal MyLogonMode As UserLogonMode = UserLogonMode.Integrated, _
                                    Optional ByVal MyProvider As Cydalio.Common.Constants.OleDBProviderEnum = 0, _
                                    Optional ByVal MyProviderName As String = "", Optional ByVal MyURL As String = "")
        If String.IsNullOrEmpty(MyDataSource) Then
            mvarServerName = Environment.MachineName
        Else
            mvarServerName = MyDataSource
        End If

        If String.IsNullOrEmpty(MyDatabaseName) Then
            mvarDatabaseName = "PowerPanelsRepository"
        Else
            mvarDatabaseName = MyDatabaseName
        End If

        If String.IsNullOrEmpty(MyUserName) Then
            mvarUserName = Environment.UserName
        Else
            mvarUserName = MyUserName
        End If

        If String.IsNullOrEmpty(MyPassword) Then
            mvarPassword = String.Empty
        Else
            mvarPassword = MyPassword
        End If

        mvarLogonMode = MyLogonMode
        mvarProvider = MyProvider
        mvarURL = MyURL

        ' The string is built before the registered flag is set. From then on,
        ' SetConnectionProperties rebuilds it on each data-source change.
        SetConnectString()

        mvarUserRegistered = True
    End Sub

    ''' <summary>
    ''' Reads the overridable properties rather than the fields, so overrides in a subclass change
    ''' the output. For example, Integrated mode with server SRV1 and the default database gives
    ''' "Data Source=SRV1; Initial Catalog=PowerPanelsRepository; Persist Security
    ''' Info=True;Integrated Security=SSPI;". Any other logon mode leaves the string empty.
    ''' </summary>
    Protected Overridable Sub SetConnectString()
        mvarConnectionString = String.Empty

        Select Case LogonMode
            Case UserLogonMode.Integrated
                mvarConnectionString &= "Data Source=" & ServerName & "; "
                mvarConnectionString &= "Initial Catalog=" & DatabaseName & "; "
                mvarConnectionString &= "Persist Security Info=True;"
                mvarConnectionString &= "Integrated Security=SSPI;"
            Case UserLogonMode.Registered
                mvarConnectionString &= "Data Source=" & ServerName & "; "
                mvarConnectionString &= "Initial Catalog=" & DatabaseName & "; "
                mvarConnectionString &= "Persist Security Info=True;"
                ' Only user name and password are quoted; server and database names are inserted
                ' unchanged.
                mvarConnectionString &= "User ID=" & QuoteConnectionValue(UserName) & "; "
                mvarConnectionString &= "Password=" & QuoteConnectionValue(Password) & "; "
        End Select
    End Sub

    ''' <summary>
    ''' Returns the value unchanged unless it contains ; = ' or " or has leading or trailing spaces.
    ''' Otherwise it wraps the value in double quotes and doubles any inner quotes. For example,
    ''' ab;c becomes "ab;c" and say"x becomes "say""x". Nothing becomes an empty string.
    ''' </summary>
    Protected Shared Function QuoteConnectionValue(ByVal MyValue As String) As String
        If MyValue Is Nothing Then Return String.Empty
        If MyValue.IndexOfAny(New Char() {";"c, "="c, "'"c, """"c}) < 0 AndAlso MyValue.Trim() = MyValue Then Return MyValue
        Return """" & MyValue.Replace("""", """""") & """"
    End Function

#End Region

#Region " Abstract Methods "

    Public MustOverride Function TestDBConnection() As Boolean Implements ICPServer.TestDBConnection

    Public MustOverride Function ExecuteNonQuery(ByVal SqlCommandText As String) As PPReturn

    Public MustOverride Function ExecuteDataSet(ByVal SqlCommandText As String) As PPReturn

    ''' <summary>
    ''' The parameter list is passed ByRef, so an implementation may replace the caller's list
    ''' object.
    ''' </summary>
    Public MustOverride Function ExecuteReader(ByVal ProcedureName As String, ByRef Parameters As List(Of PPParameter)) As PPReturn

    Public MustOverride Function ExecuteNonQuery(ByVal ProcedureName As String, ByRef Parameters As List(Of PPParameter)) As PPReturn

#End Region

#Region " Properties "

    ''' <summary>
    ''' This property and the five below are what SetConnectString and the ICPServer interface read.
    ''' Overriding any of them changes both.
    ''' </summary>
    Public Overridable ReadOnly Property ServerName() As String Implements ICPServer.ServerName
        Get
            Return mvarServerName
        End Get
    End Property

    Public Overridable ReadOnly Property DatabaseName() As String Implements ICPServer.DatabaseName
        Get
            Return mvarDatabaseName
        End Get
    End Property

    Public Overridable ReadOnly Property UserName() As String Implements ICPServer.UserName
        Get
            Return mvarUserName
        End Get
    End Property

    Public Overridable ReadOnly Property Password() As String Implements ICPServer.Password
        Get
            Return mvarPassword
        End Get
    End Property

    Public Overridable ReadOnly Property ConnectionString() As String Implements ICPServer.ConnectionString
        Get
            Return mvarConnectionString
        End Get
    End Property

    Public Overridable ReadOnly Property LogonMode() As UserLogonMode Implements ICPServer.LogonMode
        Get
            Return mvarLogonMode
        End Get
    End Property

    ''' <summary>
    ''' Becomes True on the first SetUserCredentials call and is not reset anywhere in this class.
    ''' </summary>
    Public Overridable ReadOnly Property UserRegistered() As Boolean Implements ICPServer.UserRegistered
        Get
            Return mvarUserRegistered
        End Get
    End Property

#End Region

#Region " Internal Methods "

    ''' <summary>
    ''' Each state case is empty here, so no state change triggers any action unless a subclass
    ''' overrides this handler.
    ''' </summary>
    Protected Overridable Sub OnConnectionStateChange(ByVal MySender As Object, ByVal e As System.Data.StateChangeEventArgs)
        Select Case e.CurrentState
            Case ConnectionState.Broken

            Case ConnectionState.Closed

            Case ConnectionState.Connecting

            Case ConnectionState.Executing

            Case ConnectionState.Fetching

            Case ConnectionState.Open

        End Select
    End Sub

#End Region

End Class
