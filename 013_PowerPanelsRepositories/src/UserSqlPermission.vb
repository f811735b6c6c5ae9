''' <summary>
''' Stores one SQL server login as three mutable strings. The parameterless constructor starts all
''' three as empty strings. The three-argument constructor stores its arguments as given, so any of
''' them can be Nothing.
''' </summary>
Public Class UserSqlPermission
    Implements IUserSqlPermission
    Private mvarPassword As String
    Private mvarServerName As String
    Private mvarUserName As String

    Public Sub New()
        mvarPassword = String.Empty
        mvarServerName = String.Empty
        mvarUserName = String.Empty
    End Sub

    ''' <summary>
    ''' Arguments come in server, user, password order, unlike the field declarations, so swapping
    ''' them at a call site goes unnoticed.
    ''' </summary>
    Public Sub New(ByVal MyServerName As String, ByVal MyUserName As String, ByVal MyPassword As String)
        mvarServerName = MyServerName
        mvarUserName = MyUserName
        mvarPassword = MyPassword
    End Sub

    ''' <summary>
    ''' The password is held and returned exactly as set, with no transformation.
    ''' </summary>
    Public Property Password() As String Implements IUserSqlPermission.Password
        Get
            Return mvarPassword
        End Get
        Set(ByVal Value As String)
            mvarPassword = Value
        End Set
    End Property

    Public Property ServerName() As String Implements IUserSqlPermission.ServerName
        Get
            Return mvarServerName
        End Get
        Set(ByVal Value As String)
            mvarServerName = Value
        End Set
    End Property

    Public Property Username() As String Implements IUserSqlPermission.Username
        Get
            Return mvarUserName
        End Get
        Set(ByVal Value As String)
            mvarUserName = Value
        End Set
    End Property
End Class
