''' <summary>
''' Holds the connection string and major and minor version of one OLAP server, on top of the
''' identity fields kept by BaseObject. Only code in the same assembly can create one, and it must
''' pass the owning repository. ServerGroup.OlapServers builds these from query rows but sets no
''' connection string, so that property reads as empty until someone assigns it.
''' </summary>
Public Class OlapServer
    Inherits BaseObject
    Implements IOlapServer

    Friend Sub New(ByVal MyRepository As PowerPanelsRepository)
        MyBase.New(MyRepository)
    End Sub

    Private mvarConnectionString As String
    Public Property ConnectionString As String Implements IOlapServer.ConnectionString
        Get
            ' An unset or null value is replaced by String.Empty and stored, so this getter never
            ' returns Nothing.
            If String.IsNullOrEmpty(mvarConnectionString) Then
                mvarConnectionString = String.Empty
            End If
            Return mvarConnectionString
        End Get
        Set(value As String)
            mvarConnectionString = value
        End Set
    End Property

    Private mvarVersionMajor As Integer
    Public Property VersionMajor As Integer Implements IOlapServer.VersionMajor
        Get
            Return mvarVersionMajor
        End Get
        Set(value As Integer)
            mvarVersionMajor = value
        End Set
    End Property

    Private mvarVersionMinor As Integer
    Public Property VersionMinor As Integer Implements IOlapServer.VersionMinor
        Get
            Return mvarVersionMinor
        End Get
        Set(value As Integer)
            mvarVersionMinor = value
        End Set
    End Property

End Class
