' Represents a group of servers with security flags. It loads the group's OLAP servers and SQL
' servers on demand. Each list is filled by a stored procedure run through Repository.Server,
' which receives the caller's GUID and this group's GUID. A filled list is cached in its field and
' returned as the same live list, so changes made by callers persist in the cache. An empty list
' counts as not loaded, and the next read queries again. ServerGroups collects groups and gets all
' of its behaviour from BaseCollection.
Imports PowerPanels.DBServers
Public NotInheritable Class ServerGroup
    Inherits BaseObject
    Implements IServerGroup
    Implements ISecurity

    Friend Sub New(ByVal MyRepository As PowerPanelsRepository, ByVal MyGroupGUID As Object)
        MyBase.New(MyRepository, MyGroupGUID)
    End Sub

    Private mvarCanBeChanged As Boolean
    Public Property CanBeChanged As Boolean Implements ISecurity.CanBeChanged
        Get
            Return mvarCanBeChanged
        End Get
        Set(value As Boolean)
            mvarCanBeChanged = value
        End Set
    End Property

    Private mvarCanBeDeleted As Boolean
    Public Property CanBeDeleted As Boolean Implements ISecurity.CanBeDeleted
        Get
            Return mvarCanBeDeleted
        End Get
        Set(value As Boolean)
            mvarCanBeDeleted = value
        End Set
    End Property

    Private mvarOlapServers As List(Of OlapServer)
    Public ReadOnly Property OlapServers As List(Of OlapServer) Implements IServerGroup.OlapServers
        Get
            If mvarOlapServers Is Nothing Then
                mvarOlapServers = New List(Of OlapServer)
            End If

            ' An empty list is the "not loaded" signal, so a group that really has no OLAP servers
            ' runs the query on every read.
            If mvarOlapServers.Count > 0 Then
                Return mvarOlapServers
            End If
            ' Without authentication, no query runs and the empty list is returned. Because it
            ' stays empty, the first read after authentication does the load.
            If Not Repository.Authenticated Then Return mvarOlapServers

            ' Any exception is swallowed and clears the rows added before the failure, so
            ' a later read queries again.
            Try
                Dim Parameters As List(Of PPParameter)

                Parameters = New List(Of PPParameter)
                Parameters.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
                Parameters.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, ObjectGUID))
                ' @success is sent as an output parameter with the value 0. Nothing here reads it
                ' back.
                Parameters.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))

                Dim OlapSrvers As PPReturn
                OlapSrvers = Repository.Server.ExecuteReader("SelectOlapServersFromServerGroup", Parameters)

                ' A Nothing result, or one with no data, leaves the list empty, so the next read
                ' tries again.
                If OlapSrvers IsNot Nothing AndAlso OlapSrvers.IsDataAvailable Then
                    For Each row As DataRow In OlapSrvers.DataTable.Rows
                        Dim OlapSvr As New OlapServer(Repository)
                        ' Columns are read by position: 0 GUID, 1 name, 2 description, 3 and 4
                        ' major and minor version, 5 creation date. Each Object value is converted
                        ' implicitly, and a failed conversion such as from DBNull lands in the
                        ' Catch.
                        OlapSvr.ObjectGUID = row.Item(0)
                        OlapSvr.ObjectName = row.Item(1)
                        OlapSvr.Description = row.Item(2)
                        OlapSvr.VersionMajor = row.Item(3)
                        OlapSvr.VersionMinor = row.Item(4)
                        OlapSvr.CreationDate = row.Item(5)
                        mvarOlapServers.Add(OlapSvr)
                    Next
                End If

            Catch ex As Exception
                mvarOlapServers.Clear()
            End Try

            Return mvarOlapServers
        End Get
    End Property

    Private mvarSqlServers As List(Of SqlServer)
    ''' <summary>
    ''' This follows the same lazy, cache-when-not-empty rules as OlapServers, but it uses a
    ''' different procedure and column layout.
    ''' </summary>
    Public ReadOnly Property SqlServers As List(Of SqlServer) Implements IServerGroup.SqlServers
        Get
            If mvarSqlServers Is Nothing Then
                mvarSqlServers = New List(Of SqlServer)
            End If

            If mvarSqlServers.Count > 0 Then
                Return mvarSqlServers
            End If
            If Not Repository.Authenticated Then Return mvarSqlServers

            Try
                Dim Parameters As List(Of PPParameter)

                Parameters = New List(Of PPParameter)
                Parameters.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
                Parameters.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, ObjectGUID))
                Parameters.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))

                Dim SqlSrvers As PPReturn
                SqlSrvers = Repository.Server.ExecuteReader("SelectSqlServersFromServerGroup", Parameters)

                If SqlSrvers IsNot Nothing AndAlso SqlSrvers.IsDataAvailable Then
                    For Each row As DataRow In SqlSrvers.DataTable.Rows
                        Dim SqlSvr As New SqlServer(Repository)
                        SqlSvr.ObjectGUID = row.Item(0)
                        SqlSvr.ObjectName = row.Item(1)
                        SqlSvr.Description = row.Item(2)
                        ' Column 3 is skipped here. Logon, versions and creation date come from
                        ' columns 4 to 7, so this mapping depends on the procedure's column order.
                        SqlSvr.IntegratedLogon = row.Item(4)
                        SqlSvr.VersionMajor = row.Item(5)
                        SqlSvr.VersionMinor = row.Item(6)
                        SqlSvr.CreationDate = row.Item(7)
                        mvarSqlServers.Add(SqlSvr)
                    Next
                End If

            Catch ex As Exception
                ' Clearing here means a partial load is never kept, just as in OlapServers.
                mvarSqlServers.Clear()
            End Try

            Return mvarSqlServers
        End Get
    End Property
End Class

Public Class ServerGroups
    Inherits BaseCollection(Of ServerGroup)
End Class
