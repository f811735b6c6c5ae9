''' <summary>
''' Holds the connection string, integrated-logon flag and major and minor version of one SQL
''' server, on top of the identity fields in BaseObject. Only code in the same assembly can create
''' one, with its owning repository. ServerGroup.SqlServers fills the flag and versions from query
''' columns 4 to 6 and never sets the connection string.
''' </summary>
Public Class SqlServer
    Inherits BaseObject
    Implements ISqlServer

    Friend Sub New(ByVal MyRepository As PowerPanelsRepository)
        MyBase.New(MyRepository)
    End Sub

    Private mvarConnectionString As String
    Public Property ConnectionString As String Implements ISqlServer.ConnectionString
        Get
            ' Null is turned into String.Empty and stored, so callers can use the result without
            ' checking for Nothing.
            If String.IsNullOrEmpty(mvarConnectionString) Then
                mvarConnectionString = String.Empty
            End If
            Return mvarConnectionString
        End Get
        Set(value As String)
            mvarConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' The group loader sets this flag from column 4 of the query, with an implicit conversion from
    ''' the row value.
    ''' </summary>
    Private mvarIntegratedLogon As Boolean
    Public Property IntegratedLogon As Boolean Implements ISqlServer.IntegratedLogon
        Get
            Return mvarIntegratedLogon
        End Get
        Set(value As Boolean)
            mvarIntegratedLogon = value
        End Set
    End Property

    Private mvarVersionMajor As Integer
    Public Property VersionMajor As Integer Implements ISqlServer.VersionMajor
        Get
            Return mvarVersionMajor
        End Get
        Set(value As Integer)
            mvarVersionMajor = value
        End Set
    End Property

    Private mvarVersionMinor As Integer
    Public Property VersionMinor As Integer Implements ISqlServer.VersionMinor

        Get
            Return mvarVersionMinor
        End Get
        Set(value As Integer)
            mvarVersionMinor = value
        End Set
    End Property

End Class
