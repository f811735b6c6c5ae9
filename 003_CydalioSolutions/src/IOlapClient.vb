' Declares a client that manages OLAP server connections and looks up databases and cubes on them.
' Its methods return a Boolean success flag and pass failure details back through a ByRef
' ApplicationError, so callers check the flag first and then read the error. A server is addressed
' by name, by connection-string builder or by Server object. A database is addressed by network
' name plus database name, and a cube adds a cube name to those. The Database and Cube lookups
' take an optional MyConnect flag that defaults to True.
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap

Public Interface IOlapClient

    '*****************************************************************
    '' Panel Methods
    '*****************************************************************

    Function ConnectToServer(ByRef MyServerName As String, ByRef MyErrorInfo As ApplicationError) As Boolean
    ''' <summary>
    ''' This overload takes the builder ByRef, so an implementation may replace the caller's builder
    ''' reference as well as read its settings.
    ''' </summary>
    Function ConnectToServer(ByRef MyConnectionBuilder As OlapConnectionStringBuilder, _
        ByRef MyErrorInfo As ApplicationError) As Boolean
    Function DisconnectServer(ByRef MyServer As Server, ByRef MyErrorInfo As ApplicationError) As Boolean
    Function DisconnectServer(ByRef MyConnectionString As String, ByRef MyErrorInfo As ApplicationError) As Boolean
    Function RegisterServer(ByRef MyServer As Server, ByRef MyErrorInfo As ApplicationError) As Boolean
    Function UnRegisterServer(ByRef MyServer As Server, ByRef MyErrorInfo As ApplicationError) As Boolean

    '*****************************************************************
    '' Panel Properties
    '*****************************************************************

    ReadOnly Property Servers As Cydalio.Connectors.Olap.Servers
    ''' <summary>
    ''' Unlike the methods, this property takes MyErrorInfo ByVal, so an implementation can fill in
    ''' the caller's error object but cannot give the caller a different one.
    ''' </summary>
    ReadOnly Property Database(ByVal MyNetworkName As String, ByVal MyDatabaseName As String, _
            ByVal MyErrorInfo As ApplicationError, Optional ByVal MyConnect As Boolean = True) As Cydalio.Connectors.Olap.Database
    ReadOnly Property IsCubeAvailable(ByVal MyNetworkName As String, ByVal MyDatabaseName As String, _
        ByVal MyCubeName As String) As Boolean
    ReadOnly Property IsCubeConnected(ByVal MyNetworkName As String, ByVal MyDatabaseName As String, _
        ByVal MyCubeName As String) As Boolean
    ReadOnly Property Cube(ByVal MyNetworkName As String, ByVal MyDatabaseName As String, ByVal MyCubeName As String, _
        ByVal MyErrorInfo As ApplicationError, Optional ByVal MyConnect As Boolean = True) As Cydalio.Connectors.Olap.Cube

End Interface
