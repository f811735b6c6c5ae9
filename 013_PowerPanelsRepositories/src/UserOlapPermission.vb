''' <summary>
''' Stores one OLAP server and role pair in plain mutable fields. The parameterless constructor
''' starts both values as empty strings. The two-argument constructor stores whatever it is passed,
''' including Nothing.
''' </summary>
Public Class UserOlapPermission
    Implements IUserOlapPermission

    ''' <summary>
    ''' Each constructor sets this together with the role field declared at the end of the class.
    ''' </summary>
    Private mvarServerName As String

    Public Sub New()
        mvarServerName = String.Empty
        mvarRoleName = String.Empty
    End Sub

    Public Sub New(ByVal MyServerName As String, ByVal MyRoleName As String)
        mvarServerName = MyServerName
        mvarRoleName = MyRoleName
    End Sub

    Public Property RoleName() As String Implements IUserOlapPermission.RoleName
        Get
            Return mvarRoleName
        End Get
        Set(ByVal Value As String)
            mvarRoleName = Value
        End Set
    End Property

    Public Property ServerName() As String Implements IUserOlapPermission.ServerName
        Get
            Return mvarServerName
        End Get
        Set(ByVal Value As String)
            mvarServerName = Value
        End Set
    End Property

    ' local variable(s) to hold property value(s)
    Private mvarRoleName As String
End Class
