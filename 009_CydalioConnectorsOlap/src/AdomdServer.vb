' Connects to an Analysis Services server through ADOMD.NET and reports each stage through
' OnConnectionStatus. The constructor builds a connection string from the provider, the network
' name and the locale fragment. Connect applies that string to a lazily created AdomdConnection,
' opens it, records the client, provider and server versions, and adds a database for the
' connection's catalog. IsAvaliable is set true on success and false on failure or Disconnect, and
' it gates IsConnected and RefreshConnection.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.ErrorInfo

''' <summary>
''' The ADOMD.NET server. Its name is the connection string's Data Source, and Databases holds an
''' AdomdDatabase for the catalog that the open connection reports.
''' </summary>
Public Class AdomdServer
    Inherits Server

    Private WithEvents mvarConnection As AdomdConnection
    ''' <summary>
    ''' Fills the Provider= part of the connection string; the two factories pass "MSOLAP" or
    ''' "MSOLAP.2".
    ''' </summary>
    Private mvarProvider As String

    Protected Sub New(ByVal MyServerName As String, ByVal MyProvider As String, ByVal MyServerType As OlapServerType)
        mvarProvider = MyProvider
        mvarOlapServerType = MyServerType
        mvarDatabases = New Databases(Me)
        Me.Name = MyServerName
        ' NetworkName must be set before SetConnectionString reads it for Data Source; for
        ' example, server "srv1" with MSOLAP gives "Provider=MSOLAP;Data Source=srv1;" followed by
        ' the locale fragment.
        Me.SetProperty("NetworkName", GetType(String), MyServerName)
        Me.SetConnectionString()
    End Sub
    Public Shared Function CreateInstance(ByVal MyServerName As String, ByRef MyErrorInfo As ApplicationError) As Server
        ' Construction does not connect, so MyErrorInfo is left untouched.
        Return New AdomdServer(MyServerName, "MSOLAP", OlapServerType.MSOLAPServer_2005)
    End Function
    ''' <summary>The older server version: the same server through the older provider.</summary>
    Public Shared Function CreateInstance2000(ByVal MyServerName As String, ByRef MyErrorInfo As ApplicationError) As Server
        Return New AdomdServer(MyServerName, "MSOLAP.2", OlapServerType.MSOLAPServer_2000)
    End Function
    Protected Overrides Sub SetConnectionString()
        Me.SetProperty("ConnectionString", GetType(String), "Provider=" & mvarProvider & ";Data Source=" & Me.NetworkName & ";" & Me.GetLocaleIdentifierFragment())
    End Sub
    Public Overrides ReadOnly Property ActiveConnection As Object
        Get
            ' Created here without a connection string; Connect assigns one before opening.
            If Me.mvarConnection Is Nothing Then
                Me.mvarConnection = New AdomdConnection
            End If
            Return Me.mvarConnection
        End Get
    End Property
    Public Overrides ReadOnly Property ActiveConnectionString As String
        Get
            If Not IsConnected Then Return String.Empty
            Return Me.mvarConnection.ConnectionString
        End Get
    End Property
    Public Overrides ReadOnly Property IsConnected As Boolean
        Get
            ' An open connection counts only while the server is marked available, so after a
            ' failed Connect this returns False.
            If Not Me.IsAvaliable Then Return False
            Return Not Me.mvarConnection Is Nothing AndAlso Me.mvarConnection.State = ConnectionState.Open
        End Get
    End Property
    Public Overrides ReadOnly Property IsLocalCube As Boolean
        Get
            ' A Data Source naming a cube file, such as "C:\data\sales.CUB", matches because case
            ' is ignored.
            Return Me.NetworkName.EndsWith(".cub", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property
    Public Overrides Sub Connect(ByVal MyConnectionString As String, ByRef MyErrorInfo As ApplicationError)
        Me.SetProperty("ConnectionString", GetType(String), MyConnectionString)
        Me.Connect(MyErrorInfo)
    End Sub
    Public Overrides Sub Connect(ByRef MyErrorInfo As ApplicationError)
        Try
            Me.OnConnectionStatus(ConnectionEnum.Connecting, CObj(Me))
            ' Reading ActiveConnection creates the connection if needed; an already open
            ' connection is reused and keeps its existing string.
            If CType(Me.ActiveConnection, AdomdConnection).State <> ConnectionState.Open Then
                Me.mvarConnection.ConnectionString = Me.ConnectionString
                Me.mvarConnection.Open()
            End If
            Me.SetProperty("IsAvaliable", GetType(Boolean), True)
            Me.SetProperty("ClientVersion", GetType(String), Me.mvarConnection.ClientVersion)
            Me.SetProperty("ProviderVersion", GetType(String), Me.mvarConnection.ProviderVersion)
            Me.SetProperty("ServerVersion", GetType(String), Me.mvarConnection.ServerVersion)
            Me.OnConnectionStatus(ConnectionEnum.Database_Populating, CObj(Me.mvarConnection))
            ' Checking first keeps a reconnect from adding the same catalog twice.
            If Not Me.mvarDatabases.CheckingExistingItem(Me.mvarConnection.Database) Then
                Me.mvarDatabases.Add(New AdomdDatabase(Me, Me.mvarConnection.Database))
            End If
            Me.OnConnectionStatus(ConnectionEnum.Database_Populated, CObj(Me.mvarDatabases))
            Me.OnConnectionStatus(ConnectionEnum.Connected, CObj(Me))
        Catch ex As Exception
            ' A failure while opening or while populating marks the server unavailable and reports
            ' the error both through MyErrorInfo and the ConnectionFailed status.
            Me.SetProperty("IsAvaliable", GetType(Boolean), False)
            MyErrorInfo = New ApplicationError(ErrorTypeEnum.No_Connection, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            Me.OnConnectionStatus(ConnectionEnum.ConnectionFailed, CObj(MyErrorInfo))
        End Try
    End Sub
    Public Overrides Sub Disconnect(Optional ByVal MyClear As Boolean = False)
        If Not Me.mvarConnection Is Nothing Then Me.mvarConnection.Close()
        Me.SetProperty("IsAvaliable", GetType(Boolean), False)
        ' By default Databases is kept, so a later Connect finds the catalog already present.
        If MyClear Then Me.mvarDatabases.Clear()
        Me.OnConnectionStatus(ConnectionEnum.Disconnected, CObj(Me))
    End Sub
    Protected Overrides Sub RefreshConnection()
        ' Reconnects only a server that was available but whose connection has closed; any failure
        ' lands in mvarLastError.
        If Me.IsAvaliable AndAlso Not Me.IsConnected Then Me.Connect(Me.mvarLastError)
    End Sub
    Protected Overrides Function GetLargeLevelTreshold() As Integer
        Return mvarTreshold
    End Function
End Class
