' Holds the connection settings of one OLAP data source behind the IPivotParameterDataSource
' interface and reports whether they are complete enough to use. An instance is filled either
' field by field from a DataSource or through the writable properties. Clone copies every private
' field into a new instance. Every getter turns a Nothing field into String.Empty, so callers such
' as IsValid never get Nothing back.
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd

Public Class PivotParameterDataSource
    Implements IPivotParameterDataSource

    ''' <summary>
    ''' Each backing field starts as String.Empty but can become Nothing through a setter or the
    ''' DataSource constructor; the getters repair that on the next read.
    ''' </summary>
    Private mvarType As String
    Private mvarConnectionString As String
    Private mvarServerName As String
    Private mvarDatabaseName As String
    Private mvarCubeName As String
    Private mvarUserName As String
    Private mvarPassword As String
    Private mvarDisplayName As String
    Private mvarDataSourceID As String

    ''' <summary>
    ''' Every field is set to String.Empty, so a fresh instance reports IsValid as False, since
    ''' ServerName, DatabaseName and ConnectionString are all blank.
    ''' </summary>
    Public Sub New()
        mvarType = String.Empty
        mvarConnectionString = String.Empty
        mvarServerName = String.Empty
        mvarDatabaseName = String.Empty
        mvarCubeName = String.Empty
        mvarUserName = String.Empty
        mvarPassword = String.Empty
        mvarDisplayName = String.Empty
        mvarDataSourceID = String.Empty
    End Sub
    ''' <summary>
    ''' This is the only public way to set UserName and Password, which have no setters; passing
    ''' Nothing fails on the first member access.
    ''' </summary>
    Public Sub New(ByVal MyDataSource As DataSource)
        mvarType = MyDataSource.Type
        mvarConnectionString = MyDataSource.ConnectionString
        mvarServerName = MyDataSource.ServerName
        mvarDatabaseName = MyDataSource.DatabaseName
        mvarCubeName = MyDataSource.CubeName
        mvarUserName = MyDataSource.UserName
        mvarPassword = MyDataSource.Password
        mvarDisplayName = MyDataSource.DisplayName
        mvarDataSourceID = MyDataSource.DataSourceID
    End Sub

    ''' <summary>
    ''' The fields are copied directly rather than through the properties, so the read-only UserName
    ''' and Password carry over too, and a field still holding Nothing stays Nothing in the copy.
    ''' </summary>
    Public Function Clone() As PivotParameterDataSource
        Dim MyDataSource As New PivotParameterDataSource

        MyDataSource.mvarType = Me.mvarType
        MyDataSource.mvarConnectionString = Me.mvarConnectionString
        MyDataSource.mvarServerName = Me.mvarServerName
        MyDataSource.mvarDatabaseName = Me.mvarDatabaseName
        MyDataSource.mvarCubeName = Me.mvarCubeName
        MyDataSource.mvarUserName = Me.mvarUserName
        MyDataSource.mvarPassword = Me.mvarPassword
        MyDataSource.mvarDisplayName = Me.mvarDisplayName
        MyDataSource.mvarDataSourceID = Me.mvarDataSourceID
        Clone = MyDataSource
    End Function

    Public Property ConnectionString() As String Implements IPivotParameterDataSource.ConnectionString
        Get
            ' The empty Then branch means only a Nothing or empty field is overwritten, always
            ' with String.Empty, so the getter never returns Nothing; the same pattern repeats in
            ' the properties below.
            If Not String.IsNullOrEmpty(mvarConnectionString) Then
            Else
                mvarConnectionString = String.Empty
            End If
            ConnectionString = mvarConnectionString
        End Get
        Set(ByVal Value As String)
            mvarConnectionString = Value
        End Set
    End Property
    Public Property CubeName() As String Implements IPivotParameterDataSource.CubeName
        Get
            If Not String.IsNullOrEmpty(mvarCubeName) Then
                CubeName = mvarCubeName
            Else
                mvarCubeName = String.Empty
                CubeName = mvarCubeName
            End If
        End Get
        Set(ByVal Value As String)
            mvarCubeName = Value
        End Set
    End Property
    Public Property DatabaseName() As String Implements IPivotParameterDataSource.DatabaseName
        Get
            If Not String.IsNullOrEmpty(mvarDatabaseName) Then
            Else
                mvarDatabaseName = String.Empty
            End If
            DatabaseName = mvarDatabaseName
        End Get
        Set(ByVal Value As String)
            mvarDatabaseName = Value
        End Set
    End Property
    Public Property DataSourceID() As String Implements IPivotParameterDataSource.DataSourceID
        Get
            If Not String.IsNullOrEmpty(mvarDataSourceID) Then
            Else
                mvarDataSourceID = String.Empty
            End If
            DataSourceID = mvarDataSourceID
        End Get
        Set(ByVal Value As String)
            mvarDataSourceID = Value
        End Set
    End Property
    Public Property DisplayName() As String Implements IPivotParameterDataSource.DisplayName
        Get
            If Not String.IsNullOrEmpty(mvarDisplayName) Then
            Else
                mvarDisplayName = String.Empty
            End If
            DisplayName = mvarDisplayName
        End Get
        Set(ByVal Value As String)
            mvarDisplayName = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only, so after construction the password changes only through Clone, which copies the
    ''' existing value.
    ''' </summary>
    Public ReadOnly Property Password() As String Implements IPivotParameterDataSource.Password
        Get
            If Not String.IsNullOrEmpty(mvarPassword) Then
                Password = mvarPassword
            Else
                mvarPassword = String.Empty
                Password = mvarPassword
            End If
        End Get
    End Property
    Public Property ServerName() As String Implements IPivotParameterDataSource.ServerName
        Get
            If Not String.IsNullOrEmpty(mvarServerName) Then
            Else
                mvarServerName = String.Empty
            End If
            ServerName = mvarServerName
        End Get
        Set(ByVal Value As String)
            mvarServerName = Value
        End Set
    End Property
    Public Property Type() As String Implements IPivotParameterDataSource.Type
        Get
            If Not String.IsNullOrEmpty(mvarType) Then
            Else
                mvarType = String.Empty
            End If
            Type = mvarType
        End Get
        Set(ByVal Value As String)
            mvarType = Value
        End Set
    End Property
    ''' <summary>
    ''' Like Password, the user name is fixed by the DataSource constructor and has no setter.
    ''' </summary>
    Public ReadOnly Property UserName() As String Implements IPivotParameterDataSource.UserName
        Get
            If Not String.IsNullOrEmpty(mvarUserName) Then
            Else
                mvarUserName = String.Empty
            End If
            UserName = mvarUserName
        End Get
    End Property
    ''' <summary>
    ''' The checks use the non-short-circuiting And, so every property getter runs, which also
    ''' replaces any Nothing fields with String.Empty as a side effect.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean Implements IPivotParameterDataSource.IsValid
        Get
            Dim AuthenticationIsOk As Boolean
            AuthenticationIsOk = True
            ' The length is taken after Trim, so a value of only spaces counts as missing; for
            ' example, ServerName "  " gives Len 0 and the result becomes False.
            AuthenticationIsOk = AuthenticationIsOk And Len(Trim(Me.ServerName)) > 0
            AuthenticationIsOk = AuthenticationIsOk And Len(Trim(Me.DatabaseName)) > 0
            ' The comparison is exact and case-sensitive, so CubeName is required only when Type
            ' is exactly "MSOLAP"; with Type "msolap" or "" a blank CubeName still passes.
            If Me.Type.Equals("MSOLAP") Then
                AuthenticationIsOk = AuthenticationIsOk And Len(Trim(Me.CubeName)) > 0
            End If
            ' ConnectionString must be non-blank even when the server and database names are
            ' filled; for example, ServerName "srv", DatabaseName "db" and ConnectionString ""
            ' still give False.
            AuthenticationIsOk = AuthenticationIsOk And Len(Trim(Me.ConnectionString)) > 0
            IsValid = AuthenticationIsOk
        End Get
    End Property


End Class
