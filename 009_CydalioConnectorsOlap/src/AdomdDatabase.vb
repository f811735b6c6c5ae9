' Wraps one ADOMD.NET connection for a single OLAP database and copies the server's cube
' definitions onto the program's cube objects. ActiveConnection creates the connection on first
' use. Connect, ReConnect, RefreshConnection and ResetConnection open, reopen or replace it. After
' each open they walk the server's cubes and pass each one through SetAdomdDefinition, which maps
' a CubeDef onto an ICube. The Cubes property fills the cached cube collection once, through the
' owning server's connection rather than this object's own. mvarConnection and mvarCubes are the
' state that all these members share.
Imports Cydalio.Connectors.Server
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.ErrorInfo

Public Class AdomdDatabase
    Inherits Database

    ''' <summary>
    ''' Declared WithEvents so OnConnectionDisposed follows whichever connection object is currently
    ''' assigned. ReConnect and ResetConnection can replace it.
    ''' </summary>
    Private WithEvents mvarConnection As AdomdConnection
    Public Sub New(ByRef MyServer As Server)
        MyBase.New(MyServer)
    End Sub
    Public Sub New(ByRef MyServer As Server, ByVal MyName As String)
        MyBase.New(MyServer, MyName)
    End Sub
    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.Database
        End Get
    End Property
    ''' <summary>
    ''' The getter has side effects: it creates the connection on first access and sets its
    ''' connection string only while that string is empty. Later changes to ConnectionString reach
    ''' the connection only through Connect, which reassigns the string every time.
    ''' </summary>
    Public Overrides ReadOnly Property ActiveConnection As Object
        Get
            If (Me.mvarConnection Is Nothing) Then
                Me.mvarConnection = New AdomdConnection
            End If
            If (String.IsNullOrEmpty(Me.mvarConnection.ConnectionString)) Then
                Me.SetCurrentDatabaseConnectString()
                Me.mvarConnection.ConnectionString = Me.ConnectionString
            End If
            Return Me.mvarConnection
        End Get
    End Property
    ''' <summary>
    ''' IsConnected already checks IsAvaliable, so the first test only short-circuits earlier.
    ''' </summary>
    Public Overrides ReadOnly Property ActiveConnectionString As String
        Get
            If Not IsAvaliable Then Return String.Empty
            If Not IsConnected Then Return String.Empty
            Return Me.mvarConnection.ConnectionString
        End Get
    End Property
    ''' <summary>
    ''' Does nothing unless the connection is Closed. Going through ActiveConnection first
    ''' guarantees that mvarConnection is not Nothing. On success it records availability and
    ''' version data as properties. Only cubes already in mvarCubes receive fresh definitions;
    ''' server cubes not yet known are not added here.
    ''' </summary>
    Public Overrides Sub Connect(ByRef MyErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError)
        If CType(Me.ActiveConnection, AdomdConnection).State = ConnectionState.Closed Then
            Try
                Me.SetCurrentDatabaseConnectString()
                Me.mvarConnection.ConnectionString = Me.ConnectionString
                Me.mvarConnection.Open()
                If Me.mvarConnection.State = ConnectionState.Open Then
                    Me.SetProperty("IsAvaliable", GetType(Boolean), True)
                    Me.SetProperty("ClientVersion", GetType(String), Me.mvarConnection.ClientVersion)
                    Me.SetProperty("ProviderVersion", GetType(String), Me.mvarConnection.ProviderVersion)
                    Me.SetProperty("ServerVersion", GetType(String), Me.mvarConnection.ServerVersion)
                    Me.SetProperty("SessionID", GetType(String), Me.mvarConnection.SessionID)
                    If (Not Me.mvarConnection.Cubes Is Nothing) AndAlso (Me.mvarConnection.Cubes.Count > 0) Then
                        Dim MyDatabase As CubeDef
                        Dim MyCube As ICube
                        For Each MyDatabase In Me.mvarConnection.Cubes
                            ' A cube counts as existing when mvarCubes is non-null, non-empty and
                            ' returns an object for the cube's name.
                            Dim IsExisting As Boolean = Not Me.mvarCubes Is Nothing AndAlso Me.mvarCubes.Count > 0 AndAlso Me.mvarCubes(MyDatabase.Name) Is Nothing = False
                            If IsExisting Then
                                MyCube = Me.mvarCubes(MyDatabase.Name)
                                If (Not MyCube Is Nothing) Then
                                    Me.SetAdomdDefinition(MyDatabase, MyCube)
                                End If
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                ' Any failure is reported as the same generic error, and the caught exception is
                ' not included. IsAvaliable is left as it was.
                MyErrorInfo = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.No_Connection, Common.ErrorInfo.ErrorSeverityEnum.Error, 1000, "Could not connect to the server", Me.GetType.FullName, "Database2005")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Close(False) leaves the server session alive. If the connection was never created, the state
    ''' check throws and the empty Catch turns the call into a no-op.
    ''' </summary>
    Public Overrides Sub Disconnect()
        Try
            If Me.mvarConnection.State = ConnectionState.Open Then
                Me.mvarConnection.Close(False)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Works in two phases. The first reopens the existing object only if it is Closed, so an open
    ''' or Broken connection passes through untouched and without error. When asked, it also
    ''' refreshes metadata and adds unknown cubes. The second phase runs only when the first one
    ''' threw.
    ''' </summary>
    Public Overrides Sub ReConnect(ByRef MyErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError, Optional ByVal MyRefreshMetadata As Boolean = True)
        Dim MyHasError As Boolean = False
        Try
            If CType(Me.ActiveConnection, AdomdConnection).State = ConnectionState.Closed Then
                Me.mvarConnection.Open()
                If MyRefreshMetadata = True Then
                    Me.mvarConnection.RefreshMetadata()
                    If (Not Me.mvarConnection.Cubes Is Nothing) AndAlso (Me.mvarConnection.Cubes.Count > 0) Then
                        Dim MyDatabase As CubeDef
                        Dim MyCube As ICube
                        For Each MyDatabase In Me.mvarConnection.Cubes
                            If Not Me.mvarCubes Is Nothing AndAlso Me.mvarCubes.Count > 0 AndAlso Me.mvarCubes(MyDatabase.Name) Is Nothing = False Then
                                MyCube = Me.mvarCubes(MyDatabase.Name)
                                If (Not MyCube Is Nothing) Then
                                    Me.SetAdomdDefinition(MyDatabase, MyCube)
                                End If
                            Else
                                Dim MyCubeNew As Cydalio.Connectors.Olap.AdomdCube
                                MyCubeNew = New Cydalio.Connectors.Olap.AdomdCube(Me, MyDatabase.Name)
                                Me.SetAdomdDefinition(MyDatabase, MyCubeNew)
                                ' The collection is created lazily here, so a database with no
                                ' cached cubes can still receive new ones.
                                If Me.mvarCubes Is Nothing Then Me.mvarCubes = New Cubes(Me)
                                Me.mvarCubes.Add(MyCubeNew)
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As System.Runtime.InteropServices.COMException
            ' All four handlers produce the same error. The specific ADOMD types must come before
            ' Exception or they would never be reached.
            MyErrorInfo = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.No_Connection, Common.ErrorInfo.ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            MyHasError = True
        Catch ex As Microsoft.AnalysisServices.AdomdClient.AdomdConnectionException
            MyErrorInfo = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.No_Connection, Common.ErrorInfo.ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            MyHasError = True
        Catch ex As Microsoft.AnalysisServices.AdomdClient.AdomdException
            MyErrorInfo = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.No_Connection, Common.ErrorInfo.ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            MyHasError = True
        Catch ex As Exception
            MyErrorInfo = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.No_Connection, Common.ErrorInfo.ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            MyHasError = True
        End Try
        ' A first phase without an exception ends the call; only failures go on to build a
        ' replacement connection.
        If MyHasError = False Then Exit Sub
        Dim MyNewConnection As AdomdConnection = Nothing
        Try
            ' The copy constructor clones the current connection's settings into a fresh object,
            ' so the replacement connects with the same connection string.
            MyNewConnection = New AdomdConnection(CType(Me.ActiveConnection, AdomdConnection))
            If MyNewConnection.State = ConnectionState.Closed Then
                MyNewConnection.Open()
            End If
            If MyNewConnection.State = ConnectionState.Open Then
                ' The order matters. Assigning the field first moves the WithEvents handler to the
                ' new connection, so disposing the old one does not set mvarIsDisposed. Clearing
                ' the local stops Finally from disposing the connection that is now live.
                Dim MyOldConnection As AdomdConnection = Me.mvarConnection
                Me.mvarConnection = MyNewConnection
                MyNewConnection = Nothing
                If MyOldConnection IsNot Nothing Then MyOldConnection.Dispose()
                Me.mvarConnection.RefreshMetadata()
                If (Not Me.mvarConnection.Cubes Is Nothing) AndAlso (Me.mvarConnection.Cubes.Count > 0) Then
                    Dim MyDatabase As CubeDef
                    Dim MyCube As ICube
                    Dim MyCubeNew As Cydalio.Connectors.Olap.AdomdCube
                    For Each MyDatabase In Me.mvarConnection.Cubes
                        If Not Me.mvarCubes Is Nothing AndAlso Me.mvarCubes.Count > 0 AndAlso Me.mvarCubes(MyDatabase.Name) Is Nothing = False Then
                            MyCube = Me.mvarCubes(MyDatabase.Name)
                            If (Not MyCube Is Nothing) Then
                                Me.SetAdomdDefinition(MyDatabase, MyCube)
                                ' Each cube resets its connection after its definition is
                                ' refreshed, so it can pick up the swapped connection.
                                MyCube.ResetConnection()
                            End If
                        Else
                            MyCubeNew = New Cydalio.Connectors.Olap.AdomdCube(Me, MyDatabase.Name)
                            Me.SetAdomdDefinition(MyDatabase, MyCubeNew)
                            MyCubeNew.ResetConnection()
                            If Me.mvarCubes Is Nothing Then Me.mvarCubes = New Cubes(Me)
                            Me.mvarCubes.Add(MyCubeNew)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        Finally
            ' Disposes the new connection only when it never became the active one, for example
            ' when Open threw or the state was not Open.
            If MyNewConnection IsNot Nothing Then MyNewConnection.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the value Connect stored under "SessionID" and returns an empty string when that
    ''' property or its value is missing.
    ''' </summary>
    Private ReadOnly Property SessionID() As String
        Get
            Dim MyProperty As OlapProperty = Me.OlapProperties("SessionID")
            Dim MyHasValue As Boolean = MyProperty Is Nothing = False AndAlso MyProperty.Value Is Nothing = False
            If MyHasValue Then
                Return CStr(MyProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Created on demand as an empty collection; nothing shown here fills it.
    ''' </summary>
    Public Overrides ReadOnly Property Dimensions() As Dimensions
        Get
            If mvarDimensions Is Nothing Then
                mvarDimensions = New Dimensions
            End If
            Return mvarDimensions
        End Get
    End Property
    ''' <summary>
    ''' Any state other than Broken or Closed counts as connected, so a connection that is still
    ''' Connecting or Executing returns True.
    ''' </summary>
    Public Overrides ReadOnly Property IsConnected() As Boolean
        Get
            If Not Me.IsAvaliable Then Return False
            Return Not Me.mvarConnection Is Nothing AndAlso Not Me.mvarConnection.State = ConnectionState.Broken AndAlso Not Me.mvarConnection.State = ConnectionState.Closed
        End Get
    End Property
    ''' <summary>
    ''' Returns quietly if either argument is Nothing. It keeps the CubeDef itself under
    ''' "ServerCube" and copies description and caption. IsCube is first cleared, then set only when
    ''' the ADOMD type is Cube, so dimension cubes end up False.
    ''' </summary>
    Friend Sub SetAdomdDefinition(ByRef myAdomdCube As CubeDef, ByRef MyCube As ICube)
        If myAdomdCube Is Nothing Then Exit Sub
        If MyCube Is Nothing Then Exit Sub
        With MyCube.OlapProperties
            .SetProperty("ServerCube", myAdomdCube.GetType, myAdomdCube)
        End With
        MyCube.Description = myAdomdCube.Description
        MyCube.Caption = myAdomdCube.Caption
        MyCube.IsCube = False
        ' Both timestamps share one Try, so if the first read throws, the second is skipped. The
        ' caption, description and IsCube already set stay in place.
        Try
            MyCube.OlapProperties.SetProperty("LastProcessed", GetType(DateTime), myAdomdCube.LastProcessed)
            MyCube.OlapProperties.SetProperty("LastUpdated", GetType(DateTime), myAdomdCube.LastUpdated)
        Catch ex As Exception
        End Try
        Dim IsServerCube As Boolean = myAdomdCube.Type = Microsoft.AnalysisServices.AdomdClient.CubeType.Cube
        If IsServerCube Then
            MyCube.IsCube = True
        End If
        If Not myAdomdCube.Properties Is Nothing AndAlso myAdomdCube.Properties.Count > 0 Then
            ' Looks at schema properties by name; names that are not listed are ignored. For
            ' CUBE_TYPE the value is read again through the indexer. A type string other than the
            ' four recognised ones leaves MyCube.Type unchanged. For example, "VIRTUAL CUBE" maps
            ' to Virtual, while an unlisted string such as "LINKED" changes nothing.
            For Each MyProperty As [Property] In myAdomdCube.Properties
                Dim MyPropertyName As String = MyProperty.Name
                If MyPropertyName = CubePropertyEnum.CUBE_TYPE.ToString Then
                    Dim MyCubeType As String = CStr(myAdomdCube.Properties("CUBE_TYPE").Value)
                    If MyCubeType = "CUBE" Then
                        MyCube.Type = CubeType.Standard
                    ElseIf MyCubeType = "DIMENSION" Then
                        MyCube.Type = CubeType.Dimension
                    ElseIf MyCubeType = "VIRTUAL CUBE" Then
                        MyCube.Type = CubeType.Virtual
                    ElseIf MyCubeType = "MEMORY CUBE" Then
                        MyCube.Type = CubeType.Memory
                    End If
                ElseIf MyPropertyName = CubePropertyEnum.BASE_CUBE_NAME.ToString Then
                    With MyCube.OlapProperties
                        .SetProperty(CubePropertyEnum.BASE_CUBE_NAME.ToString, MyProperty.GetType, MyProperty.Value)
                    End With
                ElseIf MyPropertyName = CubePropertyEnum.IS_DRILLTHROUGH_ENABLED.ToString Then
                    With MyCube.OlapProperties
                        .SetProperty(CubePropertyEnum.IS_DRILLTHROUGH_ENABLED.ToString, MyProperty.GetType, MyProperty.Value)
                    End With
                ElseIf MyPropertyName = CubePropertyEnum.IS_LINKABLE.ToString Then
                    With MyCube.OlapProperties
                        .SetProperty(CubePropertyEnum.IS_LINKABLE.ToString, MyProperty.GetType, MyProperty.Value)
                    End With
                ElseIf MyPropertyName = CubePropertyEnum.IS_WRITE_ENABLED.ToString Then
                    With MyCube.OlapProperties
                        .SetProperty(CubePropertyEnum.IS_WRITE_ENABLED.ToString, MyProperty.GetType, MyProperty.Value)
                    End With
                ElseIf MyPropertyName = CubePropertyEnum.CREATED_ON.ToString Then
                    With MyCube.OlapProperties
                        .SetProperty(CubePropertyEnum.CREATED_ON.ToString, MyProperty.GetType, MyProperty.Value)
                    End With
                ElseIf MyPropertyName = CubePropertyEnum.LAST_DATA_UPDATE.ToString Then
                    With MyCube.OlapProperties
                        .SetProperty(CubePropertyEnum.LAST_DATA_UPDATE.ToString, MyProperty.GetType, MyProperty.Value)
                    End With
                ElseIf MyPropertyName = CubePropertyEnum.IS_SQL_ENABLED.ToString Then
                    With MyCube.OlapProperties
                        .SetProperty(CubePropertyEnum.IS_SQL_ENABLED.ToString, MyProperty.GetType, MyProperty.Value)
                    End With
                ElseIf MyPropertyName = CubePropertyEnum.LAST_SCHEMA_UPDATE.ToString Then
                    With MyCube.OlapProperties
                        .SetProperty(CubePropertyEnum.LAST_SCHEMA_UPDATE.ToString, MyProperty.GetType, MyProperty.Value)
                    End With
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Raised only by the connection currently held in mvarConnection, because the WithEvents
    ''' binding moves whenever the field is reassigned.
    ''' </summary>
    Private Sub OnConnectionDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvarConnection.Disposed
        Me.mvarIsDisposed = True
    End Sub

    ''' <summary>
    ''' A silent best-effort reopen. It does nothing when the database is not available. It reopens
    ''' only a Closed connection, leaves a Broken one as it is, and reports no error.
    ''' </summary>
    Public Overrides Sub RefreshConnection()
        Try
            Dim NeedsReset As Boolean = Not Me.IsAvaliable
            If (NeedsReset) Then
                Exit Sub
            End If
            NeedsReset = Not Me.IsConnected()
            If (NeedsReset) Then
                Dim IsClosed As Boolean = Me.mvarConnection.State = ConnectionState.Closed
                If (IsClosed) Then
                    Me.mvarConnection.Open()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adopts the argument only when its type is exactly AdomdConnection. Subclasses are ignored,
    ''' and Nothing throws at GetType, which ends in the empty Catch. The replaced connection is not
    ''' disposed here. When the resulting connection is open, metadata is refreshed and cubes are
    ''' synced as in ReConnect.
    ''' </summary>
    Public Overrides Sub ResetConnection(ByVal MyConnection As Object)
        Try
            Dim IsValid As Boolean = MyConnection.GetType Is GetType(AdomdConnection)
            If IsValid Then
                Me.mvarConnection = CType(MyConnection, AdomdConnection)
            End If
            If (CType(Me.ActiveConnection, AdomdConnection).State = ConnectionState.Open) Then
                Me.mvarConnection.RefreshMetadata()
                If (Not Me.mvarConnection.Cubes Is Nothing) AndAlso (Me.mvarConnection.Cubes.Count > 0) Then
                    For Each MyDatabase As CubeDef In Me.mvarConnection.Cubes
                        Dim MyCube As ICube
                        Dim MyCubeNew As AdomdCube
                        Dim IsExisting As Boolean = Me.mvarCubes Is Nothing = False AndAlso Me.mvarCubes.Count > 0 AndAlso Me.mvarCubes(MyDatabase.Name) Is Nothing = False
                        If IsExisting Then
                            MyCube = Me.mvarCubes(MyDatabase.Name)
                            If (Not MyCube Is Nothing) Then
                                Me.SetAdomdDefinition(MyDatabase, MyCube)
                                MyCube.ResetConnection()
                            End If
                        Else
                            MyCubeNew = New Cydalio.Connectors.Olap.AdomdCube(Me, MyDatabase.Name)
                            Me.SetAdomdDefinition(MyDatabase, MyCubeNew)
                            MyCubeNew.ResetConnection()
                            Me.mvarCubes.Add(MyCubeNew)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills the collection only while it is empty; once any cube is cached, the server is not
    ''' queried again. It borrows the server's ActiveConnection and switches that shared connection
    ''' to this database with ChangeDatabase.
    ''' </summary>
    Public Overrides ReadOnly Property Cubes() As Cubes
        Get
            Dim MyConnection As AdomdConnection = Nothing
            If Me.mvarCubes Is Nothing Then
                Me.mvarCubes = New Cubes(Me)
            End If
            If Me.mvarCubes.Count > 0 Then
                Return Me.mvarCubes
            End If
            If Me.Server Is Nothing Then
                Return Me.mvarCubes
            End If
            If Me.Server.ActiveConnection Is Nothing Then
                Return Me.mvarCubes
            End If
            ' An exact type match is required; a server connection of any other type leaves the
            ' collection empty.
            Dim IsNotSet As Boolean = Not Me.Server.ActiveConnection.GetType Is GetType(AdomdConnection)
            If IsNotSet Then
                Return Me.mvarCubes
            End If
            MyConnection = CType(Me.Server.ActiveConnection, AdomdConnection)
            Try
                MyConnection.ChangeDatabase(Me.Name)
                If MyConnection.Cubes Is Nothing Then
                    Return Me.mvarCubes
                End If
                If MyConnection.Cubes.Count <= 0 Then
                    Return Me.mvarCubes
                End If
                ' The two status calls bracket the fill. If an exception occurs part way,
                ' Cubes_Populated is not raised. Any cubes already added stay cached, and later
                ' calls return them without retrying.
                Me.Server.OnConnectionStatus(ConnectionEnum.Cubes_Populating, CObj(MyConnection))
                For Each MyDatabase As CubeDef In MyConnection.Cubes
                    Dim MyCubeNew As AdomdCube = New AdomdCube(Me, MyDatabase.Name)
                    Me.SetAdomdDefinition(MyDatabase, MyCubeNew)
                    Me.mvarCubes.Add(MyCubeNew)
                Next
                Me.Server.OnConnectionStatus(ConnectionEnum.Cubes_Populated, CObj(MyConnection))
            Catch ex As Exception
            End Try
            Return Me.mvarCubes
        End Get
    End Property
End Class
