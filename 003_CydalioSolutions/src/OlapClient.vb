' Keeps a lazily created list of OLAP servers, connects to servers by name and hands out server,
' database and cube objects looked up by name. A Cube request goes to Database, then to Server,
' which calls ConnectToServer when MyConnect is True and then reads the entry from Servers.
' ConnectToServer first looks for a stored server by case-insensitive name, and otherwise creates
' one through AdomdServer, connects it and registers it. The connection and solution-object events
' of each server that ConnectToServer creates are passed on through this class's own events.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Core

Public Class OlapClient
    Implements IOlapClient

    ''' <summary>
    ''' Stays Nothing until the Servers property is first read, and that property then creates it.
    ''' </summary>
    Private mvarServers As Servers
    Public Event ConnectionEvent As ConnectionHandler
    Public Event RegisteredObjectsEvent As SolutionObjectsHandler

    Public ReadOnly Property Servers As Servers Implements IOlapClient.Servers
        Get
            If mvarServers Is Nothing Then
                mvarServers = New Servers
            End If
            Return mvarServers
        End Get
    End Property

    ''' <summary>
    ''' Adds the server and returns True, or returns False without adding it when a stored server
    ''' has the same NetworkName. The name check uses plain Equals, so it is case-sensitive: "SRV"
    ''' and "srv" count as two servers here, although the CheckConnectedServers lookup treats them
    ''' as one.
    ''' </summary>
    Public Function RegisterServer(ByRef MyServer As Server, ByRef MyErrorInfo As Common.ErrorInfo.ApplicationError) As Boolean Implements IOlapClient.RegisterServer

        Dim MyServerAdded As Boolean
        Dim MyCheckServer As Server
        If Not Me.Servers Is Nothing AndAlso Me.Servers.Count > 0 Then
            For Each MyCheckServer In Me.Servers
                If MyCheckServer.NetworkName.Equals(MyServer.NetworkName) Then
                    ' Server already exists
                    MyServerAdded = False
                    Return MyServerAdded
                End If
            Next
        End If
        ' Register server
        Me.Servers.Add(MyServer)
        MyServerAdded = True
        Return MyServerAdded
    End Function

    Public Function UnRegisterServer(ByRef MyServer As Server, ByRef MyErrorInfo As Common.ErrorInfo.ApplicationError) As Boolean Implements IOlapClient.UnRegisterServer
    End Function

    Public Function ConnectToServer(ByRef MyConnectionBuilder As Connectors.Olap.OlapConnectionStringBuilder, ByRef MyErrorInfo As Common.ErrorInfo.ApplicationError) As Boolean Implements IOlapClient.ConnectToServer

    End Function

    ''' <summary>
    ''' A stored server that is already connected, or that reconnects, returns True at once without
    ''' being registered again. A stored server that fails to reconnect skips creation and makes the
    ''' method return False. Any exception is swallowed, and the result is then whatever
    ''' IsServerConnected held when it was thrown.
    ''' </summary>
    Public Function ConnectToServer(ByRef MyServerName As String, ByRef MyErrorInfo As Common.ErrorInfo.ApplicationError) As Boolean Implements IOlapClient.ConnectToServer
        Dim IsServerConnected As Boolean
        Dim IsDefaultInstance As Boolean
        Try
            Dim MyServer As Server = Nothing
            MyServer = Me.CheckConnectedServers(MyServerName)
            If Not MyServer Is Nothing Then
                ' Server was found
                If MyServer.IsConnected Then
                    Return True
                Else
                    MyServer.Connect(MyErrorInfo)
                    If MyServer.IsConnected Then
                        Return True
                    End If
                End If
            End If
            If MyServer Is Nothing Then
                ' Server not found, create a new instance
                IsDefaultInstance = MyServerName.Contains("\")
                If IsDefaultInstance Then
                    MyServer = AdomdServer.CreateInstance(MyServerName, MyErrorInfo)
                    If Not MyServer Is Nothing Then
                        ' Attaching the handlers before Connect lets this class relay the events
                        ' that the server raises while it connects.
                        AddHandler MyServer.ConnectionEvent, AddressOf OnServerConnectionStatus
                        AddHandler MyServer.SolutionObjectsEvent, AddressOf OnRegisteredObjects
                    End If
                    MyServer.Connect(MyErrorInfo)
                Else
                    MyServer = AdomdServer.CreateInstance(MyServerName, MyErrorInfo)
                    If Not MyServer Is Nothing Then
                        AddHandler MyServer.ConnectionEvent, AddressOf OnServerConnectionStatus
                        AddHandler MyServer.SolutionObjectsEvent, AddressOf OnRegisteredObjects
                    End If
                    MyServer.Connect(MyErrorInfo)
                    If Not MyServer.IsConnected Then
                        ' Try the older server version
                        MyServer = Nothing
                        MyServer = AdomdServer.CreateInstance2000(MyServerName, MyErrorInfo)
                        If Not MyServer Is Nothing Then
                            AddHandler MyServer.ConnectionEvent, AddressOf OnServerConnectionStatus
                            AddHandler MyServer.SolutionObjectsEvent, AddressOf OnRegisteredObjects
                        End If
                        MyServer.Connect(MyErrorInfo)
                    End If
                End If
            End If
            ' Only a connected server is added to Servers, so a failed attempt leaves the list
            ' unchanged.
            IsServerConnected = MyServer.IsConnected
            If IsServerConnected Then
                RegisterServer(MyServer, MyErrorInfo)
            End If
        Catch ex As Exception

        End Try
        Return IsServerConnected
    End Function

    ''' <summary>
    ''' Returns Nothing when the database cannot be resolved or has no cubes, and otherwise indexes
    ''' the database's Cubes by MyCubeName.
    ''' </summary>
    Public ReadOnly Property Cube(ByVal MyNetworkName As String, ByVal MyDatabaseName As String, ByVal MyCubeName As String, ByVal MyErrorInfo As Common.ErrorInfo.ApplicationError, Optional ByVal MyConnect As Boolean = True) As Cube Implements IOlapClient.Cube
        Get
            Dim MyDatabase As Database
            MyDatabase = Me.Database(MyNetworkName, MyDatabaseName, MyErrorInfo, MyConnect)
            If MyDatabase Is Nothing Then
                Return Nothing
            ElseIf MyDatabase.Cubes Is Nothing Then
                Return Nothing
            ElseIf MyDatabase.Cubes.Count = 0 Then
                Return Nothing
            Else
                Return MyDatabase.Cubes(MyCubeName)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Follows the same pattern one level up, resolving the server first and then indexing its
    ''' Databases by MyDatabaseName.
    ''' </summary>
    Public ReadOnly Property Database(ByVal MyNetworkName As String, ByVal MyDatabaseName As String, ByVal MyErrorInfo As Common.ErrorInfo.ApplicationError, Optional ByVal MyConnect As Boolean = True) As Database Implements IOlapClient.Database
        Get
            Dim MyServer As Server
            MyServer = Me.Server(MyNetworkName, MyErrorInfo, MyConnect)
            If MyServer Is Nothing Then
                Return Nothing
            ElseIf MyServer.Databases Is Nothing Then
                Return Nothing
            ElseIf MyServer.Databases.Count = 0 Then
                Return Nothing
            Else
                Return MyServer.Databases(MyDatabaseName)
            End If
        End Get
    End Property

    Public Function DisconnectServer(ByRef MyServer As Server, ByRef MyErrorInfo As Common.ErrorInfo.ApplicationError) As Boolean Implements IOlapClient.DisconnectServer
    End Function

    Public Function DisconnectServer(ByRef MyConnectionString As String, ByRef MyErrorInfo As Common.ErrorInfo.ApplicationError) As Boolean Implements IOlapClient.DisconnectServer
    End Function

    Public ReadOnly Property IsCubeAvailable(ByVal MyNetworkName As String, ByVal MyDatabaseName As String, ByVal MyCubeName As String) As Boolean Implements IOlapClient.IsCubeAvailable
        Get
        End Get
    End Property

    Public ReadOnly Property IsCubeConnected(ByVal MyNetworkName As String, ByVal MyDatabaseName As String, ByVal MyCubeName As String) As Boolean Implements IOlapClient.IsCubeConnected
        Get
        End Get
    End Property

    ''' <summary>
    ''' Returns the Servers entry for the name whether or not the connection attempt succeeded. With
    ''' MyConnect set to False, it only reads the existing list and makes no connection attempt.
    ''' </summary>
    Public ReadOnly Property Server(ByVal MyNetworkName As String, ByVal MyErrorInfo As Common.ErrorInfo.ApplicationError, Optional ByVal MyConnect As Boolean = True) As Server
        Get
            If MyConnect Then
                ConnectToServer(MyNetworkName, MyErrorInfo)
            End If
            ' Indexing Servers directly with the given name does not apply the case-insensitive
            ' comparison that CheckConnectedServers uses.
            Return Me.Servers(MyNetworkName)
        End Get
    End Property

    ''' <summary>
    ''' Compares upper-cased names, so "srv01" matches a stored "SRV01". Returns the first match, or
    ''' Nothing when the list is empty.
    ''' </summary>
    Private Function CheckConnectedServers(ByVal MyServerName As String) As Server
        Dim ServerFound As Server
        Dim MyCheckServer As Server
        Dim ServerNotFound As Boolean = (Me.Servers Is Nothing)
        If ServerNotFound Then
            ServerFound = Nothing
        Else
            ServerNotFound = (Me.Servers.Count <= 0)
            If ServerNotFound Then
                ServerFound = Nothing
            Else
                For Each MyCheckServer In Me.Servers
                    If MyCheckServer.NetworkName.ToUpper.Equals(MyServerName.ToUpper) Then
                        ServerFound = MyCheckServer
                        Return ServerFound
                    End If
                Next
                ServerFound = Nothing
            End If
        End If
        Return ServerFound
    End Function

    ''' <summary>
    ''' Swaps the caller's reference for the stored instance with the same name, compared
    ''' case-insensitively. The reference is left unchanged when nothing matches. Reading
    ''' mvarServers directly means this routine never creates the list.
    ''' </summary>
    Private Sub CheckConnectedServers(ByRef MyServer As Server)
        Dim ServerNotFound As Boolean = (mvarServers Is Nothing)
        If ServerNotFound = False Then
            ServerNotFound = (mvarServers.Count <= 0)
            If ServerNotFound = False Then
                For Item = 0 To mvarServers.Count - 1 Step 1
                    ' Compare server names
                    If mvarServers(Item).NetworkName.ToUpper.Equals(MyServer.NetworkName.ToUpper) Then
                        MyServer = mvarServers(Item)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    Private Function GetLocaleIdentifierFragment() As String
        ' Builds a connection-string fragment from the current thread's culture. For example, a
        ' thread running under en-US (LCID 1033) gives "LocaleIdentifier=1033;".
        Return "LocaleIdentifier=" & System.Threading.Thread.CurrentThread.CurrentCulture.LCID.ToString & ";"
    End Function

    ''' <summary>
    ''' Friend access limits construction to code in the same assembly.
    ''' </summary>
    Friend Sub New()
    End Sub

    Private Sub OnServerConnectionStatus(ByVal MySender As Server, ByVal MyConnectionEnum As ConnectionEnum, ByRef MyData As Object)
        RaiseEvent ConnectionEvent(MySender, MyConnectionEnum, MyData)
    End Sub

    Private Sub OnRegisteredObjects(ByVal MySender As Server, ByVal MyRegisteredObjectsEnum As SolutionObjectsEnum, ByRef MyData As Object)
        ' Notifications that carry no data are dropped and never reach RegisteredObjectsEvent
        ' listeners.
        If MyData Is Nothing Then
            Exit Sub
        End If
        RaiseEvent RegisteredObjectsEvent(MySender, MyRegisteredObjectsEnum, MyData)
    End Sub

End Class
