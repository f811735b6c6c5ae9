' Abstract base for an OLAP server connection. Its metadata properties (domain, instance and
' network name, availability, connection string, client, provider and server versions) each read a
' named entry from OlapProperties. When the entry is missing or its value is Nothing, each falls
' back to an empty string, False or "(not available)". Derived classes supply connecting,
' disconnecting, connection-string building, refreshing and the large-level threshold, and fill
' the protected fields that LastError, ServerType and Databases expose. Connection and
' solution-object notifications are raised through overridable On* methods, which pass this server
' as the sender along with the caller's data.
Imports System.Threading
Namespace Connectors.Olap

    Public MustInherit Class Server
        Inherits BaseObject
        Implements IServer
        ''' <summary>
        ''' Returned unchanged by LastError, so it reports whatever a subclass last stored here.
        ''' </summary>
        Protected mvarLastError As Cydalio.Common.ErrorInfo.ApplicationError
        Protected mvarOlapServerType As OlapServerType
        Protected mvarDatabases As Databases
        Protected mvarIsDisposed As Boolean
        Protected mvarTreshold As Integer

        Public Event ConnectionEvent As ConnectionHandler
        Public Event SolutionObjectsEvent As SolutionObjectsHandler

        Public ReadOnly Property DomainName As String
            Get
                ' A missing entry and an entry holding Nothing both give an empty string, so
                ' callers cannot tell them apart. CStr throws InvalidCastException for a value it
                ' cannot convert.
                Dim MyOlapProperty As OlapProperty = Me.OlapProperties("DomainName")
                If MyOlapProperty Is Nothing OrElse MyOlapProperty.Value Is Nothing Then
                    Return String.Empty
                Else
                    Return CStr(MyOlapProperty.Value)
                End If
            End Get
        End Property

        Public ReadOnly Property InstanceName As String
            Get
                Dim MyOlapProperty As OlapProperty = Me.OlapProperties("InstanceName")
                If MyOlapProperty Is Nothing OrElse MyOlapProperty.Value Is Nothing Then
                    Return String.Empty
                Else
                    Return CStr(MyOlapProperty.Value)
                End If
            End Get
        End Property

        Public ReadOnly Property NetworkName As String
            Get
                Dim MyOlapProperty As OlapProperty = Me.OlapProperties("NetworkName")
                If MyOlapProperty Is Nothing OrElse MyOlapProperty.Value Is Nothing Then
                    Return String.Empty
                Else
                    Return CStr(MyOlapProperty.Value)
                End If
            End Get
        End Property

        Public ReadOnly Property LastError As Cydalio.Common.ErrorInfo.ApplicationError
            Get
                Return mvarLastError
            End Get
        End Property

        Public ReadOnly Property ServerType As OlapServerType
            Get
                Return mvarOlapServerType
            End Get
        End Property

        Public ReadOnly Property IsAvaliable As Boolean
            Get
                ' CBool accepts Boolean, numeric values (nonzero gives True) and the strings
                ' "True" or "False". Any other value throws instead of returning False.
                Dim MyOlapProperty As OlapProperty = Me.OlapProperties("IsAvaliable")
                If MyOlapProperty Is Nothing OrElse MyOlapProperty.Value Is Nothing Then
                    Return False
                Else
                    Return CBool(MyOlapProperty.Value)
                End If
            End Get
        End Property

        Public ReadOnly Property ConnectionString As String
            Get
                Dim MyOlapProperty As OlapProperty = Me.OlapProperties("ConnectionString")
                If MyOlapProperty Is Nothing OrElse MyOlapProperty.Value Is Nothing Then
                    Return String.Empty
                Else
                    Return CStr(MyOlapProperty.Value)
                End If
            End Get
        End Property

        Public ReadOnly Property ClientVersion As String
            Get
                Dim MyOlapProperty As OlapProperty = Me.OlapProperties("ClientVersion")
                If MyOlapProperty Is Nothing OrElse MyOlapProperty.Value Is Nothing Then
                    ' Version properties fall back to a readable placeholder rather than an empty
                    ' string, which matters to MajorVersion below.
                    Return "(not available)"
                Else
                    Return CStr(MyOlapProperty.Value)
                End If
            End Get
        End Property

        Public ReadOnly Property ProviderVersion As String
            Get
                Dim MyOlapProperty As OlapProperty = Me.OlapProperties("ProviderVersion")
                If MyOlapProperty Is Nothing OrElse MyOlapProperty.Value Is Nothing Then
                    Return "(not available)"
                Else
                    Return CStr(MyOlapProperty.Value)
                End If
            End Get
        End Property

        Public ReadOnly Property MajorVersion As Integer
            Get
                ' Val reads only the leading numeric text. For example, "10.50.1600.1" gives 10.5,
                ' Int truncates it to 10, and CInt returns 10. The placeholder "(not available)"
                ' has no leading digits, so it yields 0.
                Return CInt(Int(Val(ServerVersion)))
            End Get
        End Property
        Public ReadOnly Property ServerVersion As String
            Get
                Dim MyOlapProperty As OlapProperty = Me.OlapProperties("ServerVersion")
                If MyOlapProperty Is Nothing OrElse MyOlapProperty.Value Is Nothing Then
                    Return "(not available)"
                Else
                    Return CStr(MyOlapProperty.Value)
                End If
            End Get
        End Property

        ''' <summary>
        ''' An override that does not call the base method suppresses ConnectionEvent for every
        ''' listener.
        ''' </summary>
        Public Overridable Sub OnConnectionStatus(ByVal MyConnectionEnum As ConnectionEnum, ByRef MyData As Object)
            RaiseEvent ConnectionEvent(Me, MyConnectionEnum, MyData)
        End Sub

        ''' <summary>
        ''' Protected Friend lets other types in the same assembly, not only subclasses, raise
        ''' SolutionObjectsEvent on this server.
        ''' </summary>
        Protected Friend Overridable Sub OnSolutionObjects(ByVal MySolutionObjectsEnum As SolutionObjectsEnum, ByRef MyData As Object)
            RaiseEvent SolutionObjectsEvent(Me, MySolutionObjectsEnum, MyData)
        End Sub
        Protected Overridable Function GetLocaleIdentifierFragment() As String
            ' Reads the culture of the calling thread at call time. For en-US (LCID 1033) it
            ' returns "LocaleIdentifier=1033;", and the trailing semicolon lets it be appended
            ' directly to a connection string.
            Return "LocaleIdentifier=" & Thread.CurrentThread.CurrentCulture.LCID.ToString() & ";"
        End Function
        ''' <summary>
        ''' Both Connect overloads take an ApplicationError by reference, so an implementation can
        ''' hand error details back to the caller.
        ''' </summary>
        Public MustOverride Sub Connect(ByRef MyErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError) Implements IServer.Connect
        Public MustOverride Sub Connect(ByVal MyConnectionString As String, ByRef MyErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError) Implements IServer.Connect
        ''' <summary>
        ''' MyClear defaults to False when omitted, and its meaning is left to the implementation.
        ''' </summary>
        Public MustOverride Sub Disconnect(Optional ByVal MyClear As Boolean = False) Implements IServer.Disconnect
        Public MustOverride ReadOnly Property IsLocalCube As Boolean
        Public MustOverride ReadOnly Property IsConnected As Boolean
        ''' <summary>
        ''' Returns the field as assigned, so it stays Nothing until a subclass sets mvarDatabases.
        ''' </summary>
        Public ReadOnly Property Databases As Databases
            Get
                Return mvarDatabases
            End Get
        End Property
        Public MustOverride ReadOnly Property ActiveConnectionString As String
        Public MustOverride ReadOnly Property ActiveConnection As Object
        ''' <summary>
        ''' Refreshing the connection, sizing the large-level threshold and building the connection
        ''' string are left entirely to derived classes.
        ''' </summary>
        Protected MustOverride Sub RefreshConnection()
        Protected MustOverride Function GetLargeLevelTreshold() As Integer
        Protected MustOverride Sub SetConnectionString()
    End Class

End Namespace
