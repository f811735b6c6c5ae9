#Region " Imports "

Imports System.Data.OleDb

#End Region

''' <summary>
''' Abstract class that represent generic server.
''' </summary>
''' <remarks>Should be inherited from a class extended from it with implementation of abstract methods.</remarks>
Public MustInherit Class DBServer
    Inherits DBBase
    Implements IDBServer

#Region " Members "

    Protected mvarLogonMode As UserLogonMode
    Protected mvarServerType As ServerEnum
    Protected mvarDBDatabases As DBDatabases

#End Region

#Region " Constructors "

    Protected Sub New()
        MyBase.New()
        ' The server name defaults to this machine's name until set otherwise.
        Me.Name = System.Environment.MachineName


    End Sub

#End Region

#Region " Public Shared "

    ''' <summary>
    ''' Create an instance of specific server based in a connection string.
    ''' </summary>
    ''' <param name="MyConnectionString">String that represent the connection string.</param>
    ''' <param name="MyServerType">Type of server to create (Oracle, MySQL, etc.)</param>
    ''' <returns>Instance of specific database server type</returns>
    Public Overloads Shared Function GetServer(ByVal MyConnectionString As String, _
            Optional ByVal MyServerType As ServerEnum = ServerEnum.MSSqlServer) As DBServer
        Dim MyObj As DBServer = Nothing
        ' Only MSSqlServer builds an instance. MySQL, ODBC and Oracle leave MyObj as Nothing, so
        ' GetServer returns Nothing for them.
        Select Case CType(MyServerType, Integer)
            Case ServerEnum.MSSqlServer
                MyObj = New DBServerMSSqlServer()
            Case ServerEnum.MySQL
                Exit Select
            Case ServerEnum.ODBC
                Exit Select
            Case ServerEnum.Oracle
                Exit Select
        End Select

        ' Nothing is returned both for an unsupported server type and for a connection string that
        ' fails the test, so callers cannot tell the two apart.
        If MyObj Is Nothing Then
            Return Nothing
        End If

        ' Chequear si esta cadena de conexion corresponde con este tipo de server. 
        If Not MyObj.TestDBConnection(MyConnectionString) Then
            Return Nothing
        End If

        Return MyObj
    End Function

#End Region

    Public ReadOnly Property ConnectionString() As String Implements IDBServer.ConnectionString
        Get
            Dim MyProp As DBProperty
            ' The key is matched case-insensitively. A missing property, or one whose value is
            ' Nothing, yields an empty string and never Nothing.
            MyProp = CType(Me.DBProperties("ConnectionString"), DBProperty)
            If MyProp Is Nothing Then
                Return String.Empty
            End If

            Dim MyResult As Boolean
            MyResult = Not (MyProp.Value Is Nothing)
            If MyResult Then
                ' Non-string values go through CType, so a value that cannot become a String
                ' throws here.
                Return CType(MyProp.Value, String)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each concrete server supplies its own list of databases.
    ''' </summary>
    Public MustOverride ReadOnly Property DBDatabases() As DBDatabases

    ''' <summary>
    ''' ODB Logon mode.
    ''' </summary>
    Public ReadOnly Property LogonMode() As UserLogonMode Implements IDBServer.LogonMode
        Get
            Return mvarLogonMode

        End Get
    End Property

    ' Returns the password...
    ReadOnly Property Password() As String Implements IDBServer.Password
        Get
            Dim MyProp As DBProperty
            ' Same empty-string rule as ConnectionString, keyed by "Password".
            MyProp = CType(Me.DBProperties("Password"), DBProperty)
            If MyProp Is Nothing Then
                Return String.Empty
            End If

            Dim MyResult As Boolean
            MyResult = Not (MyProp.Value Is Nothing)
            If MyResult Then
                Return CType(MyProp.Value, String)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Name of database server as MS SQL Server or Oracle Server.
    ''' </summary>
    ReadOnly Property ServerType() As ServerEnum Implements IDBServer.ServerType
        Get
            Return mvarServerType

        End Get
    End Property

    'Returns the current connected user...
    ReadOnly Property UserID() As String Implements IDBServer.UserID
        Get
            Dim MyProp As DBProperty
            ' Same empty-string rule as ConnectionString, keyed by "User ID", with the space.
            MyProp = CType(Me.DBProperties("User ID"), DBProperty)
            If MyProp Is Nothing Then
                Return String.Empty
            End If

            Dim MyResult As Boolean
            MyResult = Not (MyProp.Value Is Nothing)
            If MyResult Then
                Return CType(MyProp.Value, String)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Protected Overridable Overloads Sub OnConnectionStateChange(ByVal MySender As Object, ByVal e As StateChangeEventArgs)
        Select Case e.CurrentState
            Case ConnectionState.Broken

            Case ConnectionState.Closed

            Case ConnectionState.Connecting

            Case ConnectionState.Executing

            Case ConnectionState.Fetching

            Case ConnectionState.Open

        End Select
    End Sub

#Region " Interface IDBServer "

    ''' <summary>
    ''' GetServer takes False to mean the connection string does not suit this server type and
    ''' discards the instance.
    ''' </summary>
    Public MustOverride Overloads Function TestDBConnection(ByVal MyConnectionString As String) As Boolean Implements IDBServer.TestDBConnection

#End Region

End Class
