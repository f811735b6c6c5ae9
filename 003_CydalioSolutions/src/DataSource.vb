' Describes one connection to an OLAP cube and fetches that cube lazily: server, database, cube
' name, type and credentials, owned by a DataSourceClient. Constructors either take a connection
' string, falling back to one built from server and database, or build one with
' DbConnectionStringBuilder. CreateInstance wraps a cube that is already loaded and registers the
' result in the client's DataSources. The Cube property fetches through the client's OlapClient on
' first read and caches the result, and Changed and Disconnect clear that cache so the next read
' fetches again. String properties return String.Empty rather than Nothing, and the ID is
' generated on first read when none was given.
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.ReportingServices
Imports Cydalio.Connectors.Olap
Imports Cydalio.Repositories.PowerPanels
Imports Cydalio.Common.ErrorInfo

Partial Public Class DataSource
  Implements IDataSource, IToolTip

#Region " Private variables "
  Private mvarType As String
  Private mvarConnectionString As String
  Private mvarServerName As String
  Private mvarDatabaseName As String
  Private mvarCubeName As String
  Private mvarUserName As String
  Private mvarPassword As String
  Private mvarDisplayName As String
  ''' <summary>
  ''' Owning client, which supplies the OlapClient used for cube fetches and the Solution property.
  ''' </summary>
  Private mvarDataSourceClient As DataSourceClient
  Private mvarDataSourceID As String
  ''' <summary>
  ''' Handed to the OlapClient.Cube call in GetCube and exposed unchanged through LastError.
  ''' </summary>
  Private mvarLastError As ApplicationError
  ''' <summary>
  ''' Cache of the fetched cube. Nothing means it was not yet fetched, the fetch gave no usable
  ''' cube, or Changed or Disconnect dropped it.
  ''' </summary>
  Private mvarCube As Cydalio.Connectors.Olap.Cube
  Private mvarTooltip As String
#End Region

#Region " Constructor "
  ''' <summary>
  ''' This constructor is private, so only this class can create an instance with no client; the
  ''' Clone overloads use it and then fill the fields directly.
  ''' </summary>
  Private Sub New()
    MyBase.New()
  End Sub
  Friend Sub New(ByVal MyClient As DataSourceClient, Optional ByVal MyUserName As String = "", Optional ByVal MyPassword As String = "")
    MyBase.New()

    ' Both credential parameters default to empty strings, which the other constructors rely on
    ' when they chain here with only a client.
    mvarUserName = MyUserName
    mvarPassword = MyPassword
    mvarDataSourceClient = MyClient

  End Sub

  ''' <summary>
  ''' An Analysis Services data source on one cube, with its ID and connection string.
  ''' </summary>
  Public Sub New(ByVal MyClient As DataSourceClient, ByVal MyDisplayName As String, ByVal MyDataSourceID As String, ByVal MyServerName As String, ByVal MyDatabaseName As String, ByVal MyCubeName As String, ByVal MyConnectionString As String)
    ' Chains with no credentials, so UserName and Password read back as empty strings.
    Me.New(MyClient)
    mvarDisplayName = MyDisplayName
    mvarDataSourceID = MyDataSourceID
    mvarServerName = MyServerName
    mvarDatabaseName = MyDatabaseName
    mvarCubeName = MyCubeName
    mvarConnectionString = MyConnectionString
    ' A source given no connection string is reached by its server and database.
    If String.IsNullOrEmpty(mvarConnectionString) Then mvarConnectionString = "Data Source=" & MyServerName & ";Initial Catalog=" & MyDatabaseName
    ' The type is fixed here whatever the arguments; GetCube only fetches a cube for a Type that
    ' upper-cases to MSOLAP.
    mvarType = DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER
  End Sub

  ''' <summary>
  ''' A data source of a DataSourceType on a server and database, with integrated security.
  ''' </summary>
  Public Sub New(ByVal MyClient As DataSourceClient, ByVal MyDisplayName As String, ByVal MyServerName As String, ByVal MyDatabaseName As String, ByVal MyCubeName As String, ByVal MyType As String)
    ' Passing empty credentials makes the builder in the next constructor leave out User ID and
    ' Password.
    Me.New(MyClient, MyDisplayName, MyServerName, MyDatabaseName, MyCubeName, MyType, String.Empty, String.Empty)
  End Sub

  ''' <summary>
  ''' A data source of a DataSourceType on a server and database, signing in with a user name
  ''' and password.
  ''' </summary>
  Public Sub New(ByVal MyClient As DataSourceClient, ByVal MyDisplayName As String, ByVal MyServerName As String, ByVal MyDatabaseName As String, ByVal MyCubeName As String, ByVal MyType As String, ByVal MyUserName As String, ByVal MyPassword As String)
    Me.New(MyClient, MyUserName, MyPassword)
    mvarDisplayName = MyDisplayName
    mvarServerName = MyServerName
    mvarDatabaseName = MyDatabaseName
    mvarCubeName = MyCubeName
    mvarType = MyType
    ' The builder joins and escapes the key/value pairs. For server srv and database Sales with no
    ' user name, the result holds only Data Source and Initial Catalog.
    Dim MyBuilder As New System.Data.Common.DbConnectionStringBuilder()
    MyBuilder("Data Source") = MyServerName
    MyBuilder("Initial Catalog") = MyDatabaseName
    ' Password is added only alongside a non-empty user name. A password given without a user name
    ' is kept in the field but left out of the connection string.
    If Not String.IsNullOrEmpty(MyUserName) Then
      MyBuilder("User ID") = MyUserName
      MyBuilder("Password") = MyPassword
    End If
    mvarConnectionString = MyBuilder.ConnectionString
  End Sub
#End Region

#Region " Public functions "
  ''' <summary>
  ''' MyCube must not be Nothing, since its Server, Database and Name are read at once. The empty
  ''' connection string makes the constructor build one from the network name and database name.
  ''' </summary>
  Public Shared Function CreateInstance(ByVal MyClient As DataSourceClient, ByVal MyDataSourceID As String, ByVal MyDisplayName As String, ByVal MyCube As Cydalio.Connectors.Olap.Cube) As DataSource

    Dim oDataSource As DataSource
    oDataSource = New DataSource(MyClient, MyDisplayName, MyDataSourceID, MyCube.Server.NetworkName, MyCube.Database.Name, MyCube.Name, String.Empty)
    ' Seeding the cache means the first Cube read returns this cube without another fetch.
    oDataSource.mvarCube = MyCube
    ' Only this factory registers the new source with the client; the constructors and Clone do
    ' not.
    MyClient.DataSources.Add(oDataSource)
    CreateInstance = oDataSource

  End Function

  ''' <summary>
  ''' Copies connection settings and credentials under a new display name and client. The ID, cube
  ''' cache and last error are not copied, so the clone gets a fresh ID on first read and fetches
  ''' its own cube.
  ''' </summary>
  Public Function Clone(ByVal MyDataSourceClient As DataSourceClient, ByVal MyDataSourceName As String) As DataSource

    Dim oDataSource As DataSource
    oDataSource = New DataSource
    With oDataSource
      .mvarType = mvarType
      .mvarConnectionString = mvarConnectionString
      .mvarServerName = mvarServerName
      .mvarDatabaseName = mvarDatabaseName
      .mvarCubeName = mvarCubeName
      .mvarUserName = mvarUserName
      .mvarPassword = mvarPassword
      .mvarDisplayName = MyDataSourceName
      .mvarDataSourceClient = MyDataSourceClient
    End With
    Clone = oDataSource

  End Function

  ''' <summary>
  ''' Makes the same copy as the two-argument Clone but keeps the given ID. An empty ID still leads
  ''' to a generated one on first read of DataSourceID.
  ''' </summary>
  Public Function Clone(ByVal MyDataSourceClient As DataSourceClient, ByVal MyDataSourceName As String, ByVal MyDataSourceID As String) As DataSource

    Dim oDataSource As DataSource
    oDataSource = New DataSource
    With oDataSource
      .mvarType = mvarType
      .mvarConnectionString = mvarConnectionString
      .mvarServerName = mvarServerName
      .mvarDatabaseName = mvarDatabaseName
      .mvarCubeName = mvarCubeName
      .mvarUserName = mvarUserName
      .mvarPassword = mvarPassword
      .mvarDisplayName = MyDataSourceName
      .mvarDataSourceID = MyDataSourceID
      .mvarDataSourceClient = MyDataSourceClient
    End With
    Clone = oDataSource

  End Function

  ''' <summary>
  ''' Call this after connection settings change so the next Cube read fetches again with the new
  ''' values. IsCubeAvailable reports False until that read.
  ''' </summary>
  Public Sub Changed()

    If mvarCube Is Nothing Then
      Exit Sub
    Else
      mvarCube = Nothing
    End If

  End Sub
#End Region

#Region " Public properties "
  Public Property DataSourceID() As String Implements IDataSource.DataSourceID
    Get
      ' The ID is generated on demand and stored, so repeated reads return the same ID unless the
      ' setter replaces it.
      If String.IsNullOrEmpty(mvarDataSourceID) Then
        mvarDataSourceID = GuidHelper.GetGUID(False, True)
      End If
      DataSourceID = mvarDataSourceID
    End Get
    Set(ByVal value As String)
      ' Nothing or empty is ignored, so an assigned ID can be replaced but never cleared.
      If String.IsNullOrEmpty(value) Then
        Exit Property
      Else
        mvarDataSourceID = value
      End If

    End Set
  End Property
  Public Property Type() As String
    Get
      ' Like the other string getters, this turns Nothing into String.Empty and stores it, so
      ' callers never receive Nothing.
      If String.IsNullOrEmpty(mvarType) Then
        mvarType = String.Empty
      End If
      Type = mvarType
    End Get
    Set(ByVal Value As String)
      mvarType = Value
    End Set
  End Property
  Public Property ConnectionString() As String
    Get
      If String.IsNullOrEmpty(mvarConnectionString) Then
        mvarConnectionString = String.Empty
      End If
      ConnectionString = mvarConnectionString
    End Get
    Set(ByVal Value As String)
      mvarConnectionString = Value
    End Set
  End Property
  Public Property CubeName() As String
    Get
      If String.IsNullOrEmpty(mvarCubeName) Then
        mvarCubeName = String.Empty
      End If
      CubeName = mvarCubeName
    End Get
    Set(ByVal Value As String)
      mvarCubeName = Value
    End Set
  End Property
  Public Property DatabaseName() As String
    Get
      If String.IsNullOrEmpty(mvarDatabaseName) Then
        mvarDatabaseName = String.Empty
      End If
      DatabaseName = mvarDatabaseName
    End Get
    Set(ByVal Value As String)
      mvarDatabaseName = Value
    End Set
  End Property
  Public ReadOnly Property DataSourceClient() As DataSourceClient
    Get
      DataSourceClient = mvarDataSourceClient
    End Get
  End Property
  Public ReadOnly Property Solution() As Solution
    Get
      ' A source without a client yields Nothing rather than throwing.
      If mvarDataSourceClient Is Nothing Then
        Solution = Nothing
      Else
        Solution = mvarDataSourceClient.Solution
      End If
    End Get
  End Property
  Public Property DisplayName() As String
    Get
      If String.IsNullOrEmpty(mvarDisplayName) Then
        mvarDisplayName = String.Empty
      End If
      DisplayName = mvarDisplayName
    End Get
    Set(ByVal Value As String)
      mvarDisplayName = Value
    End Set
  End Property
  Public ReadOnly Property Password() As String
    Get
      If String.IsNullOrEmpty(mvarPassword) Then
        mvarPassword = String.Empty
      End If
      Password = mvarPassword
    End Get
  End Property
  Public Property ServerName() As String
    Get
      If String.IsNullOrEmpty(mvarServerName) Then
        mvarServerName = String.Empty
      End If
      ServerName = mvarServerName
    End Get
    Set(ByVal Value As String)
      mvarServerName = Value
    End Set
  End Property
  Public ReadOnly Property UserName() As String
    Get
      If String.IsNullOrEmpty(mvarUserName) Then
        mvarUserName = String.Empty
      End If
      UserName = mvarUserName
    End Get
  End Property
  ''' <summary>
  ''' Requires a display name, server, connection string and a type accepted by
  ''' DataSourceType.Isvalid; database and cube names are not checked. Reads go through the getters,
  ''' so fields that are Nothing count as empty.
  ''' </summary>
  Public ReadOnly Property IsValid() As Boolean
    Get
      If String.IsNullOrEmpty(DisplayName) Then
        Return False
      End If
      If String.IsNullOrEmpty(ServerName) Then
        Return False
      End If
      If String.IsNullOrEmpty(ConnectionString) Then
        Return False
      End If
      If String.IsNullOrEmpty(Type) Then
        Return False
      End If
      If DataSourceType.Isvalid(Type) = False Then
        Return False
      Else
        Return True
      End If
    End Get
  End Property
  Public ReadOnly Property LastError() As ApplicationError
    Get
      LastError = mvarLastError
    End Get
  End Property
  Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube
    Get
      ' A fetch returning Nothing is not remembered, so each read retries until a cube with
      ' dimensions comes back.
      If mvarCube Is Nothing Then
        mvarCube = GetCube()
      End If
      Cube = mvarCube
    End Get
  End Property
  Public ReadOnly Property IsCubeAvailable() As Boolean
    Get
      ' Reads the field directly, so it reports only a cached cube and never triggers a fetch.
      IsCubeAvailable = Not mvarCube Is Nothing
    End Get
  End Property
  ''' <summary>
  ''' Drops the cached cube reference; the next Cube read fetches again.
  ''' </summary>
  Public Sub Disconnect() Implements IDataSource.Disconnect

    If mvarCube Is Nothing Then
      Exit Sub
    Else
      mvarCube = Nothing
    End If

  End Sub
  Private Function GetCube() As Cydalio.Connectors.Olap.Cube

    Dim oCube As Cydalio.Connectors.Olap.Cube
    oCube = Nothing
    ' Exceptions are caught and not rethrown; the function then returns whatever oCube held when
    ' the exception occurred.
    Try
      ' Type is compared after upper-casing, so msolap in any letter case matches; other types
      ' leave oCube as Nothing.
      Select Case Type.ToUpper
        Case "MSOLAP"
          ' The fetch uses the stored server, database and cube names, not the connection string.
          oCube = DataSourceClient.OlapClient.Cube(ServerName, DatabaseName, CubeName, mvarLastError, True)
          If Not oCube Is Nothing Then
            ' A cube whose Dimensions is Nothing or empty is treated as unavailable and returns
            ' Nothing, so Cube will retry on its next read.
            If oCube.Dimensions Is Nothing Then
              GetCube = Nothing
              Exit Function
            ElseIf oCube.Dimensions.Count <= 0 Then
              GetCube = Nothing
              Exit Function
            End If
          End If
        Case "OLEDB"
      End Select
    Catch ex As Exception
    End Try
    GetCube = oCube

  End Function
  ''' <summary>
  ''' Always returns empty; only ShortTooltip supplies content.
  ''' </summary>
  Public ReadOnly Property LongTooltip() As String Implements IToolTip.LongTooltip
    Get
      Return String.Empty
    End Get
  End Property
  ''' <summary>
  ''' Builds the markup again on each read: a header table with an image reference and the display
  ''' name, a rule, then a table with one row each for server, database and cube.
  ''' </summary>
  Public ReadOnly Property ShortTooltip() As String Implements IToolTip.ShortTooltip
    Get
      Dim sTooltip, sProperty As String
      sTooltip = String.Empty
      sTooltip = sTooltip + "<table><tr><td><parm><img src='res://DataSource'></parm></td>"
      sTooltip = sTooltip + "<td><parm></parm></td>"
      sTooltip = sTooltip + "<td><b><parm>@Title</parm></b></td></tr></table>"
      sTooltip = Replace(sTooltip, "@Title", DisplayName)
      sTooltip = sTooltip + "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
      sProperty = String.Empty
      ' Row template. Each row starts from a fresh copy because Replace consumes the placeholders.
      sProperty = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
      sTooltip = sTooltip + "<table>"
      ' Server
      sProperty = Replace(sProperty, "@PropertyName", "@Server")
      sProperty = Replace(sProperty, "@PropertyValue", mvarServerName)
      sTooltip = sTooltip + sProperty
      ' Database
      sProperty = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
      sProperty = Replace(sProperty, "@PropertyName", "@Database")
      sProperty = Replace(sProperty, "@PropertyValue", mvarDatabaseName)
      sTooltip = sTooltip + sProperty
      ' Cube
      sProperty = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
      sProperty = Replace(sProperty, "@PropertyName", "@Cube")
      sProperty = Replace(sProperty, "@PropertyValue", mvarCubeName)
      sTooltip = sTooltip + sProperty
      sTooltip = sTooltip + "</table>"
      Return sTooltip
    End Get
  End Property
  Public Sub SetToolTip() Implements IToolTip.SetToolTip
  End Sub
#End Region

End Class
