' Gives a repository over a Power Panels SQL database: connection settings with defaults, plus
' cached collections of server, user and report groups that are read and created through stored
' procedures. Each call builds a list of PPParameter values, usually the caller's GUID plus a
' @success output bit. It runs that list through mvarServer's ExecuteReader or ExecuteNonQuery and
' maps the DataTable rows by column position into group objects. Collections are created on first
' access and filled only while empty and authenticated. The Add methods insert a row, then read it
' back by the GUID the procedure returns and put the object into the cache. Errors are swallowed,
' so a failing call yields Nothing or an empty collection, and Disconnect and Refresh empty the
' report group cache so it reloads.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports CP.DBTools
Imports Cydalio.Common.ErrorInfo
Imports PowerPanels.DBServers
Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports CP.CryptoAPI_NET.CryptoAPI

''' <summary>
''' One instance holds one set of connection settings and the caller's cached group collections;
''' every query it issues identifies the caller through UserGUID.
''' </summary>
Public Class PowerPanelsRepository
    Implements Repositories.IRepository
    ''' <summary>
    ''' Empty means "use the server's own name", resolved on first read of DisplayName.
    ''' </summary>
    Private mvarDisplayName As String
    ''' <summary>
    ''' Empty means "use the current Windows user's domain", resolved by DomainName.
    ''' </summary>
    Private mvarDomainName As String
    Private mvarServerName As String 'Can be local or the name of the remote SQL server
    ''' <summary>
    ''' Empty means the fixed default database name supplied by DatabaseName.
    ''' </summary>
    Private mvarDatabaseName As String
    Private mvarUserName As String 'User to logon to Power Panels
    Private mvarPassword As String 'User password
    ''' <summary>
    ''' Every stored procedure call in this class goes through this server object.
    ''' </summary>
    Private mvarServer As DBServers.CPServer
    Private mvarUserGUID As System.Guid
    ''' <summary>
    ''' Gates the lazy loading in the ServerGroups, UserGroups and ReportGroups getters; while False
    ''' they return an empty collection without querying.
    ''' </summary>
    Private mvarAuthenticated As Boolean
    Private mvarIsAdmin As Boolean
    Private mvarIsSystemAdmin As Boolean

    ''' <summary>
    ''' Caches filled on demand; an empty cache counts as "not loaded yet", so a query is re-run
    ''' while it stays empty.
    ''' </summary>
    Private mvarServerGroups As ServerGroups
    Private mvarUserGroups As UserGroups
    Private mvarReportGroups As ReportGroups


    ''' <summary>
    ''' The values are stored as given; the property getters below replace empty or Nothing values
    ''' with defaults when they are first read.
    ''' </summary>
    Public Sub New(ByVal MyDisplayName As String, ByVal MyDomainName As String, ByVal MyServerName As String, ByVal MyDatabaseName As String, ByVal MyUserName As String, ByVal MyPassword As String)
        ' Resets the server reference, the report group cache and the authenticated and admin
        ' flags before any setting is stored.
        Me.Disconnect()
        mvarDisplayName = MyDisplayName
        mvarDomainName = MyDomainName
        mvarServerName = MyServerName
        mvarDatabaseName = MyDatabaseName
        mvarUserName = MyUserName
        mvarPassword = MyPassword
    End Sub
    ''' <summary>
    ''' The fallback value is written back into the field, so later reads return it without going to
    ''' mvarServer again; an empty name needs mvarServer to be set at that point.
    ''' </summary>
    Public ReadOnly Property DisplayName() As String Implements IRepository.DisplayName
        Get
            ' VB's string "=" treats Nothing as equal to String.Empty, so a Nothing name also
            ' takes the fallback.
            If mvarDisplayName = String.Empty Then
                mvarDisplayName = mvarServer.ServerName
            End If
            Return mvarDisplayName
        End Get
    End Property
    ''' <summary>
    ''' Falls back to System.Environment.UserDomainName, the domain of the Windows account running
    ''' the process, and keeps it in the field.
    ''' </summary>
    Public ReadOnly Property DomainName() As String Implements IRepository.DomainName
        Get
            If mvarDomainName = String.Empty Then
                mvarDomainName = System.Environment.UserDomainName
            End If
            Return mvarDomainName
        End Get
    End Property
    ''' <summary>
    ''' Falls back to the local machine name, so an empty server name means the SQL server on this
    ''' computer.
    ''' </summary>
    Public ReadOnly Property ServerName() As String Implements Repositories.IRepository.ServerName
        Get
            If mvarServerName = String.Empty Then
                mvarServerName = System.Environment.MachineName
            End If
            Return mvarServerName
        End Get
    End Property
    ''' <summary>
    ''' Falls back to the fixed name "PowerPanelsRepository" and stores it for later reads.
    ''' </summary>
    Public ReadOnly Property DatabaseName() As String Implements Repositories.IRepository.DatabaseName
        Get
            If mvarDatabaseName = String.Empty Then
                mvarDatabaseName = "PowerPanelsRepository"
            End If
            Return mvarDatabaseName
        End Get
    End Property
    ''' <summary>
    ''' A Nothing user name matches String.Empty under VB string comparison and is turned into "",
    ''' so this getter never returns Nothing; any other value is returned as stored.
    ''' </summary>
    Public ReadOnly Property UserName() As String Implements Repositories.IRepository.UserName
        Get
            If mvarUserName = String.Empty Then
                mvarUserName = String.Empty
            End If
            Return mvarUserName
        End Get
    End Property
    ''' <summary>
    ''' Like UserName, Nothing becomes "" and any other value is returned unchanged.
    ''' </summary>
    Public ReadOnly Property Password() As String Implements Repositories.IRepository.Password
        Get
            If mvarPassword = String.Empty Then
                mvarPassword = String.Empty
            End If
            Return mvarPassword
        End Get
    End Property
    ''' <summary>
    ''' Reset to False by Disconnect.
    ''' </summary>
    Public ReadOnly Property IsAdmin() As Boolean
        Get
            Return mvarIsAdmin
        End Get
    End Property
    ''' <summary>
    ''' Not reset by Disconnect, unlike IsAdmin.
    ''' </summary>
    Public ReadOnly Property IsSystemAdmin() As Boolean
        Get
            Return mvarIsSystemAdmin
        End Get
    End Property
    Public ReadOnly Property UserGUID() As System.Guid Implements Repositories.IRepository.UserGUID
        Get
            Return mvarUserGUID
        End Get
    End Property
    ''' <summary>
    ''' While False, the three collection getters skip their queries and hand back an empty
    ''' collection.
    ''' </summary>
    Public ReadOnly Property Authenticated() As Boolean Implements Repositories.IRepository.Authenticated
        Get
            Return mvarAuthenticated
        End Get
    End Property
    Public ReadOnly Property Server() As CPServer Implements Repositories.IRepository.Server
        Get
            Return mvarServer
        End Get
    End Property

#Region "Collections"
    ''' <summary>
    ''' The collection object is created once and then kept; it is filled from SelectAllServerGroups
    ''' only while it is empty and the repository is authenticated, so a result with no rows is
    ''' queried again on every read.
    ''' </summary>
    Public ReadOnly Property ServerGroups() As ServerGroups Implements Repositories.IRepository.ServerGroups
        Get
            If mvarServerGroups Is Nothing Then
                mvarServerGroups = New ServerGroups()
            End If

            If mvarServerGroups Is Nothing OrElse mvarServerGroups.Count <= 0 Then
                If Not Authenticated Then
                    Return mvarServerGroups
                End If

                ' Errors are swallowed and clear the rows added before the failure, so the
                ' next read queries again.
                Try
                    Dim mvarParams As New List(Of PPParameter)
                    ' The caller's GUID lets the procedure decide which groups this user may see.
                    mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
                    mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                    Dim mvarPPReturn As PPReturn = mvarServer.ExecuteReader("SelectAllServerGroups", mvarParams)
                    If Not mvarPPReturn Is Nothing Then
                        If mvarPPReturn.IsDataAvailable Then
                            Dim mvarRow As DataRow
                            Dim mvarServerGroup As ServerGroup
                            ' Columns are read by position: 0 GUID, 1 name, 2 description, 3
                            ' can-be-deleted, 4 can-be-changed, 5 creation date.
                            For Each mvarRow In mvarPPReturn.DataTable.Rows
                                mvarServerGroup = New ServerGroup(Me, mvarRow(0))
                                mvarServerGroup.ObjectName = CType(mvarRow(1), String)
                                mvarServerGroup.Description = CType(mvarRow(2), String)
                                mvarServerGroup.CreationDate = CType(mvarRow(5), Date)
                                mvarServerGroup.CanBeDeleted = CType(mvarRow(3), Boolean)
                                mvarServerGroup.CanBeChanged = CType(mvarRow(4), Boolean)

                                mvarServerGroups.Add(mvarServerGroup)
                            Next

                        End If
                    End If
                Catch ex As Exception
                    mvarServerGroups.Clear()
                End Try
            End If
            ' Whether loaded, still empty or cleared after an error, the same collection instance
            ' is always returned.
            Return mvarServerGroups

        End Get
    End Property
    ''' <summary>
    ''' Inserts a group through AddServerGroup, then reads it back by its new GUID so the returned
    ''' object carries the values the database stored, such as the creation date. It returns Nothing
    ''' if either step fails or throws.
    ''' </summary>
    Public Function AddServerGroup(ByVal MyName As String, Optional ByVal MyDescription As String = "") As ServerGroup
        Dim retvar As ServerGroup
        retvar = Nothing

        Try
            Dim mvarParams As New List(Of PPParameter)
            mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
            mvarParams.Add(New PPParameter("@groupName", SqlDbType.VarChar, 100, ParameterDirection.Input, MyName))
            mvarParams.Add(New PPParameter("@description", SqlDbType.VarChar, 500, ParameterDirection.Input, MyDescription))
            ' Groups created here are always marked deletable and changeable.
            mvarParams.Add(New PPParameter("@canBeDeleted", SqlDbType.Bit, 1, ParameterDirection.Input, 1))
            mvarParams.Add(New PPParameter("@canBeChanged", SqlDbType.Bit, 1, ParameterDirection.Input, 1))
            ' The procedure returns the new group's GUID in this output parameter; it is read
            ' after a successful call.
            mvarParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 1, ParameterDirection.Output, System.Guid.Empty))
            mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim mvarPPReturn As PPReturn = mvarServer.ExecuteNonQuery("AddServerGroup", mvarParams)
            If Not mvarPPReturn Is Nothing Then
                If mvarPPReturn.IsSucess Then
                    Dim mvarGroupGUID As Guid = CType(mvarPPReturn.Parameters("@groupGUID").Value, Guid)
                    mvarPPReturn = Nothing
                    ' The parameter list is reused for the follow-up read, so it is emptied first.
                    mvarParams.Clear()
                    mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
                    mvarParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarGroupGUID))
                    mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                    mvarPPReturn = mvarServer.ExecuteReader("SelectServerGroupByGroupGUID", mvarParams)
                    If Not mvarPPReturn Is Nothing Then
                        If mvarPPReturn.IsDataAvailable Then
                            Dim mvarRow As DataRow
                            ' Rows are mapped with the same column positions as in ServerGroups;
                            ' if several rows come back, each is added and the last one is
                            ' returned.
                            For Each mvarRow In mvarPPReturn.DataTable.Rows
                                retvar = New ServerGroup(Me, mvarRow(0))
                                retvar.ObjectName = CType(mvarRow(1), String)
                                retvar.Description = CType(mvarRow(2), String)
                                retvar.CreationDate = CType(mvarRow(5), Date)
                                retvar.CanBeDeleted = CType(mvarRow(3), Boolean)
                                retvar.CanBeChanged = CType(mvarRow(4), Boolean)

                                ' The new group is added to the cached field directly, not through
                                ' the ServerGroups property.
                                mvarServerGroups.Add(retvar)
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return retvar
    End Function
#End Region '"Collections"

#Region "Collections"
    ''' <summary>
    ''' Same lazy pattern as ServerGroups, using SelectAllUserGroups. The user group rows have one
    ''' more column, so positions after the description differ.
    ''' </summary>
    Public ReadOnly Property UserGroups() As UserGroups Implements Repositories.IRepository.UserGroups
        Get
            If mvarUserGroups Is Nothing Then
                mvarUserGroups = New UserGroups()
            End If

            If mvarUserGroups Is Nothing OrElse mvarUserGroups.Count <= 0 Then
                If Not Authenticated Then
                    Return mvarUserGroups
                End If

                Try
                    Dim mvarParams As New List(Of PPParameter)
                    mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
                    mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                    Dim mvarPPReturn As PPReturn = mvarServer.ExecuteReader("SelectAllUserGroups", mvarParams)
                    If Not mvarPPReturn Is Nothing Then
                        If mvarPPReturn.IsDataAvailable Then
                            Dim mvarRow As DataRow
                            Dim mvarUserGroup As UserGroup
                            ' Columns: 0 GUID, 1 name, 2 description, 3 administrator status, 4
                            ' can-be-deleted, 5 can-be-changed, 6 creation date.
                            For Each mvarRow In mvarPPReturn.DataTable.Rows
                                mvarUserGroup = New UserGroup(Me, mvarRow(0))
                                mvarUserGroup.ObjectName = CType(mvarRow(1), String)
                                mvarUserGroup.Description = CType(mvarRow(2), String)
                                mvarUserGroup.CreationDate = CType(mvarRow(6), Date)
                                mvarUserGroup.CanBeDeleted = CType(mvarRow(4), Boolean)
                                mvarUserGroup.CanBeChanged = CType(mvarRow(5), Boolean)

                                mvarUserGroup.AdministratorStatus = CType(mvarRow(3), Boolean)

                                mvarUserGroups.Add(mvarUserGroup)
                            Next

                        End If
                    End If

                Catch ex As Exception
                    ' Rows added before the failure are dropped, so the cache reads as unloaded
                    ' and the next read queries again.
                    mvarUserGroups.Clear()
                End Try
                Return mvarUserGroups

            Else
                Return mvarUserGroups

            End If

        End Get

    End Property
    ''' <summary>
    ''' Two steps as in AddServerGroup: AddUserGroup returns the new GUID, then
    ''' SelectUserGroupByUserGroupGUID re-reads the row with the user group column layout. It
    ''' returns Nothing on any failure.
    ''' </summary>
    Public Function AddUserGroup(ByVal MyName As String, Optional ByVal MyDescription As String = "") As UserGroup
        Dim retvar As UserGroup
        retvar = Nothing

        Try
            Dim mvarParams As New List(Of PPParameter)
            mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
            mvarParams.Add(New PPParameter("@groupName", SqlDbType.VarChar, 100, ParameterDirection.Input, MyName))
            mvarParams.Add(New PPParameter("@description", SqlDbType.VarChar, 500, ParameterDirection.Input, MyDescription))
            ' New user groups are always created without administrator status.
            mvarParams.Add(New PPParameter("@administratorStatus", SqlDbType.Bit, 1, ParameterDirection.Input, 0))
            mvarParams.Add(New PPParameter("@canBeDeleted", SqlDbType.Bit, 1, ParameterDirection.Input, 1))
            mvarParams.Add(New PPParameter("@canBeChanged", SqlDbType.Bit, 1, ParameterDirection.Input, 1))
            mvarParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 1, ParameterDirection.Output, System.Guid.Empty))
            mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim mvarPPReturn As PPReturn = mvarServer.ExecuteNonQuery("AddUserGroup", mvarParams)
            If Not mvarPPReturn Is Nothing Then
                If mvarPPReturn.IsSucess Then
                    Dim mvarGroupGUID As Guid = CType(mvarPPReturn.Parameters("@groupGUID").Value, Guid)
                    mvarPPReturn = Nothing
                    mvarParams.Clear()
                    mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
                    mvarParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarGroupGUID))
                    mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                    mvarPPReturn = mvarServer.ExecuteReader("SelectUserGroupByUserGroupGUID", mvarParams)
                    If Not mvarPPReturn Is Nothing Then
                        If mvarPPReturn.IsDataAvailable Then
                            Dim mvarRow As DataRow
                            For Each mvarRow In mvarPPReturn.DataTable.Rows
                                retvar = New UserGroup(Me, mvarRow(0))
                                retvar.ObjectName = CType(mvarRow(1), String)
                                retvar.Description = CType(mvarRow(2), String)
                                retvar.CreationDate = CType(mvarRow(6), Date)
                                retvar.CanBeDeleted = CType(mvarRow(4), Boolean)
                                retvar.CanBeChanged = CType(mvarRow(5), Boolean)

                                retvar.AdministratorStatus = CType(mvarRow(3), Boolean)

                                ' Added to the cached field directly; the object is also the
                                ' return value.
                                mvarUserGroups.Add(retvar)
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return retvar
    End Function
    ''' <summary>
    ''' Loads one user group by GUID and reconciles it with the cache. If the cache already holds a
    ''' group with that GUID, the cached instance is returned instead, so callers share one object
    ''' per group; otherwise the fresh one is added. It returns Nothing if no row comes back or an
    ''' error occurs.
    ''' </summary>
    Public Function SelectUserGroupByUserGroupGUID(ByVal MyUserGroupID As System.Guid) As UserGroup
        Dim retvar As UserGroup
        retvar = Nothing

        Try
            Dim mvarParams As New List(Of PPParameter)
            mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
            mvarParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, MyUserGroupID))
            mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim mvarPPReturn As PPReturn = mvarServer.ExecuteReader("SelectUserGroupByUserGroupGUID", mvarParams)
            If Not mvarPPReturn Is Nothing Then
                If mvarPPReturn.IsDataAvailable Then
                    Dim mvarRow As DataRow
                    ' With several rows, only the last one survives in retvar.
                    For Each mvarRow In mvarPPReturn.DataTable.Rows
                        retvar = New UserGroup(Me, mvarRow(0))
                        retvar.ObjectName = CType(mvarRow(1), String)
                        retvar.Description = CType(mvarRow(2), String)
                        retvar.CreationDate = CType(mvarRow(6), Date)
                        retvar.CanBeDeleted = CType(mvarRow(4), Boolean)
                        retvar.CanBeChanged = CType(mvarRow(5), Boolean)

                        retvar.AdministratorStatus = CType(mvarRow(3), Boolean)
                    Next
                End If
            End If

            If Not retvar Is Nothing Then
                If Me.mvarUserGroups.Count > 0 Then
                    ' The lookup uses the GroupGUID of the object just built from column 0 of the
                    ' row.
                    If Not Me.mvarUserGroups.ItemByGUID(retvar.GroupGUID) Is Nothing Then
                        retvar = Me.mvarUserGroups.ItemByGUID(retvar.GroupGUID)
                    Else
                        Me.mvarUserGroups.Add(retvar)
                    End If
                Else
                    ' An empty cache is not loaded here; the group is simply added, so the cache
                    ' can hold this group alone.
                    Me.mvarUserGroups.Add(retvar)
                End If
            End If

        Catch ex As Exception
        End Try
        Return retvar

    End Function
    ''' <summary>
    ''' Builds a User from SelectUserByUserGUID. Each row names a group in column 0, and the user
    ''' object is created under that group, found in the cache or else loaded through
    ''' SelectUserGroupByUserGroupGUID, which also caches it.
    ''' </summary>
    Public Function SelectUserByUserGUID(ByVal MyUserID As System.Guid) As User
        Dim retvar As User
        retvar = Nothing

        Try
            Dim mvarParams As New List(Of PPParameter)
            mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
            mvarParams.Add(New PPParameter("@userGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, MyUserID))
            mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim mvarPPReturn As PPReturn = mvarServer.ExecuteReader("SelectUserByUserGUID", mvarParams)
            If Not mvarPPReturn Is Nothing Then
                If mvarPPReturn.IsDataAvailable Then
                    Dim mvarRow As DataRow
                    Dim mvarGroup As UserGroup
                    Dim mvarGroupGUID As Guid
                    ' With several rows, each builds a new User and the last one completed is
                    ' returned. Row processing stops at the first row whose group is empty or
                    ' cannot be found, and any user built from an earlier row is kept.
                    For Each mvarRow In mvarPPReturn.DataTable.Rows
                        mvarGroupGUID = CommonFunctions.GetGUID(mvarRow(0))
                        ' An empty group GUID in column 0 ends processing.
                        If mvarGroupGUID.Equals(Guid.Empty) Then
                            Exit For
                        End If
                        mvarGroup = Me.mvarUserGroups.ItemByGUID(mvarGroupGUID)
                        If mvarGroup Is Nothing Then
                            mvarGroup = Me.SelectUserGroupByUserGroupGUID(mvarGroupGUID)
                        End If
                        If mvarGroup Is Nothing Then
                            Exit For
                        End If

                        ' Column 4 is passed to the User constructor together with the owning
                        ' group. Further columns: 2 administrator, 3 system status, 5 name, 6
                        ' system account, 7 domain, 8 user name, 9 description, 10 enabled, 11
                        ' can-be-deleted, 12 can-be-changed, 13 total logons, 14 creation date.
                        retvar = New User(mvarGroup, mvarRow(4))
                        retvar.AdministratorStatus = CType(mvarRow(2), Boolean)
                        retvar.SystemStatus = CType(mvarRow(3), Boolean)
                        retvar.CanBeChanged = CType(mvarRow(12), Boolean)

                        retvar.ObjectName = CType(mvarRow(5), String)
                        retvar.SystemAccount = CType(mvarRow(6), String)

                        retvar.DomainName = CType(mvarRow(7), String)
                        retvar.UserName = CType(mvarRow(8), String)
                        retvar.Description = CType(mvarRow(9), String)

                        retvar.Enabled = CType(mvarRow(10), Boolean)
                        retvar.CanBeDeleted = CType(mvarRow(11), Boolean)
                        retvar.CanBeChanged = CType(mvarRow(12), Boolean)
                        ' CInt converts the logon count; a value that cannot convert throws, the
                        ' catch swallows it and the user built so far is returned incomplete.
                        retvar.TotalLogons = CInt(mvarRow(13))
                        retvar.CreationDate = CType(mvarRow(14), Date)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
        Return retvar
    End Function
#End Region '"Collections"

    ''' <summary>
    ''' Empties only the report group cache, so the next ReportGroups read queries again; the server
    ''' and user group caches are left as they are.
    ''' </summary>
    Public Sub Refresh() Implements IRepository.Refresh
        If Not mvarReportGroups Is Nothing Then
            mvarReportGroups.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Drops the server reference and clears the authenticated and IsAdmin flags, so the collection
    ''' getters stop querying. The report group cache is emptied, while the server and user group
    ''' caches, UserGUID and IsSystemAdmin keep their values.
    ''' </summary>
    Public Sub Disconnect() Implements IRepository.Disconnect
        If Not mvarServer Is Nothing Then
            mvarServer = Nothing
        End If
        If Not mvarReportGroups Is Nothing Then
            mvarReportGroups.Clear()
        End If
        mvarAuthenticated = False
        mvarIsAdmin = False

    End Sub

#Region "Collections"
    ''' <summary>
    ''' Same lazy pattern as the other collections, but loads only the rows of
    ''' SelectRootReportGroups.
    ''' </summary>
    Public ReadOnly Property ReportGroups() As ReportGroups Implements Repositories.IRepository.ReportGroups
        Get
            If mvarReportGroups Is Nothing Then
                mvarReportGroups = New ReportGroups()
            End If

            If mvarReportGroups Is Nothing OrElse mvarReportGroups.Count <= 0 Then
                If Not Authenticated Then
                    Return mvarReportGroups
                End If

                Try
                    Dim mvarParams As New List(Of PPParameter)
                    mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
                    mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                    Dim mvarPPReturn As PPReturn = mvarServer.ExecuteReader("SelectRootReportGroups", mvarParams)
                    If Not mvarPPReturn Is Nothing Then
                        If mvarPPReturn.IsDataAvailable Then
                            Dim mvarRow As DataRow
                            Dim mvarReportGroup As ReportGroup
                            For Each mvarRow In mvarPPReturn.DataTable.Rows
                                ' Nothing is passed as the second constructor argument for these
                                ' rows. Columns: 0 GUID, 2 name, 3 description, 4 creation date;
                                ' column 1 is not read here.
                                mvarReportGroup = New ReportGroup(Me, Nothing, mvarRow(0))
                                mvarReportGroup.ObjectName = CType(mvarRow(2), String)
                                mvarReportGroup.Description = CType(mvarRow(3), String)
                                mvarReportGroup.CreationDate = CType(mvarRow(4), Date)

                                mvarReportGroups.Add(mvarReportGroup)
                            Next
                        End If
                    End If
                Catch ex As Exception
                    mvarReportGroups.Clear()
                End Try
            End If
            Return mvarReportGroups
        End Get
    End Property
    ''' <summary>
    ''' Creates a group through AddRootReportGroup and re-reads it through SelectReportGroupByGUID.
    ''' It returns the cached instance or the new one. On failure it returns Nothing and, when the
    ''' last procedure result carries an error, passes that error out through MyError.
    ''' </summary>
    Public Function AddReportGroup(ByVal MyName As String, ByRef MyError As ApplicationError, Optional ByVal MyDescription As String = "") As ReportGroup
        Dim retvar As ReportGroup

        Try
            Dim mvarParams As New List(Of PPParameter)
            mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
            mvarParams.Add(New PPParameter("@groupName", SqlDbType.VarChar, 100, ParameterDirection.Input, MyName))
            mvarParams.Add(New PPParameter("@description", SqlDbType.VarChar, 500, ParameterDirection.Input, MyDescription))
            ' The new group's GUID comes back in this output parameter after a successful insert.
            mvarParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 1, ParameterDirection.Output, System.Guid.Empty))
            mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim mvarPPReturn As PPReturn = mvarServer.ExecuteNonQuery("AddRootReportGroup", mvarParams)
            If Not mvarPPReturn Is Nothing Then
                If mvarPPReturn.IsSucess Then
                    Dim mvarGroupGUID As Guid = CType(mvarPPReturn.Parameters("@groupGUID").Value, Guid)
                    mvarPPReturn = Nothing
                    mvarParams.Clear()
                    mvarParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
                    ' This lookup takes the GUID as @objectGUID, not @groupGUID as in the other
                    ' add methods.
                    mvarParams.Add(New PPParameter("@objectGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarGroupGUID))
                    mvarParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                    mvarPPReturn = mvarServer.ExecuteReader("SelectReportGroupByGUID", mvarParams)
                    If Not mvarPPReturn Is Nothing Then
                        If mvarPPReturn.IsDataAvailable Then
                            Dim mvarRow As DataRow
                            ' Only the first row is used, because the loop body returns on the
                            ' first pass.
                            For Each mvarRow In mvarPPReturn.DataTable.Rows
                                retvar = New ReportGroup(Me, Nothing, mvarRow(0))
                                retvar.ObjectName = CType(mvarRow(2), String)
                                retvar.Description = CType(mvarRow(3), String)
                                retvar.CreationDate = CType(mvarRow(4), Date)

                                ' Goes through the property rather than the field, so the root
                                ' groups are loaded first when the cache is empty; loaded only now,
                                ' they already hold the new group, and that one is returned.
                                Dim MyLoaded As ReportGroup = ReportGroups.FirstOrDefault(Function(g) g.ObjectGUID.Equals(retvar.ObjectGUID))
                                If MyLoaded IsNot Nothing Then Return MyLoaded
                                ' When the cache does not hold the group yet, the new object is
                                ' added through the property, so the cache stays the single owner
                                ' of report group instances.
                                ReportGroups.Add(retvar)
                                Return retvar
                            Next
                        End If
                    End If
                End If
            End If
            ' Reached when the insert failed or the re-read returned no row. mvarPPReturn then
            ' holds the result of whichever call ran last, so MyError describes that call's error.
            ' MyError is left untouched when that result carries no error or when an exception was
            ' caught.
            If Not mvarPPReturn Is Nothing AndAlso Not mvarPPReturn.LastError Is Nothing Then
                MyError = CType(mvarPPReturn.LastError, Cydalio.Common.ErrorInfo.ApplicationError)
            End If
        Catch ex As Exception
        End Try
        ' Every path that did not return a group ends here with Nothing.
        Return Nothing
    End Function

#End Region '"Collections"


End Class
