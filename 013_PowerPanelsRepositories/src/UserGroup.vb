' Represents one user group held by a PowerPanelsRepository, with attributes that the repository's
' loaders fill through Friend setters. Every database call goes through the repository's Server
' with a fixed set of stored-procedure parameters, and passes the repository's UserGUID as the
' caller. Users loads the group's members on first read and keeps them cached until Refresh
' empties the cache. Delete, Rename and AddUser each report success as a Boolean or a User, and
' swallow exceptions instead of throwing them. After a successful call, Delete and Rename also
' bring the repository cache or the local name in line with the database.
Option Explicit On
Option Strict On
Option Infer On

Imports System.Collections.Generic
Imports Cydalio.Common
Imports PowerPanels.DBServers

Public Class UserGroup
    Implements IUserGroup

#Region "Friend Methods/Functions"
    ''' <summary>
    ''' The group is bound to its repository and GUID for its whole life, because no member
    ''' reassigns either field later. Although the repository is passed ByRef, only the reference is
    ''' stored.
    ''' </summary>
    Friend Sub New(ByRef MyRepository As PowerPanelsRepository, ByVal MyGroupGUID As System.Guid)
        mvarGroupGUID = MyGroupGUID
        mvarIsValid = True

        mvarRepository = MyRepository

    End Sub
    Private mvarIsValid As Boolean

    Public ReadOnly Property UserGUID() As System.Guid
        Get
            Return Repository.UserGUID
        End Get
    End Property

    Public Property AdministratorStatus() As Boolean
        Get
            Return mvarAdministratorStatus
        End Get
        Friend Set(ByVal value As Boolean)
            mvarAdministratorStatus = value
        End Set
    End Property
    Private mvarAdministratorStatus As Boolean

    Public Property CanBeChanged() As Boolean
        Get
            Return mvarCanBeChanged
        End Get
        Friend Set(ByVal value As Boolean)
            mvarCanBeChanged = value
        End Set
    End Property
    Private mvarCanBeChanged As Boolean

    Public Property CanBeDeleted() As Boolean
        Get
            Return mvarCanBeDeleted
        End Get
        Friend Set(ByVal value As Boolean)
            mvarCanBeDeleted = value
        End Set
    End Property
    Private mvarCanBeDeleted As Boolean

    Public Property CreationDate() As Date
        Get
            Return mvarCreationDate
        End Get
        Friend Set(ByVal value As Date)
            mvarCreationDate = value
        End Set
    End Property
    Private mvarCreationDate As Date

    Public Property Description() As String
        Get
            ' Nothing is turned into String.Empty and stored, so callers never get Nothing back.
            If String.IsNullOrEmpty(mvarDescription) Then mvarDescription = String.Empty
            Return mvarDescription
        End Get
        Friend Set(ByVal value As String)
            mvarDescription = value
        End Set
    End Property
    Private mvarDescription As String

#End Region

    Public ReadOnly Property GroupGUID() As Guid Implements IUserGroup.GroupGUID
        Get
            Return mvarGroupGUID
        End Get
    End Property
    Private mvarGroupGUID As System.Guid

    Private Property GroupName() As String Implements IUserGroup.GroupName
        Get
            ' Like Description, an unset name becomes String.Empty.
            If String.IsNullOrEmpty(mvarGroupName) Then mvarGroupName = String.Empty
            Return mvarGroupName
        End Get
        Set(ByVal value As String)
            mvarGroupName = value
        End Set
    End Property
    Private mvarGroupName As String

    ''' <summary>
    ''' The group's name, as the repository's loaders set it.
    ''' </summary>
    Public Property ObjectName() As String
        Get
            Return GroupName
        End Get
        Friend Set(ByVal value As String)
            GroupName = value
        End Set
    End Property

    Public ReadOnly Property Repository() As PowerPanelsRepository
        Get
            Return mvarRepository
        End Get
    End Property
    Private mvarRepository As PowerPanelsRepository

    ''' <summary>
    ''' The collection is emptied in place, so any caller holding the Users reference sees the
    ''' reload. The next Users read finds Count = 0 and queries again.
    ''' </summary>
    Public Sub Refresh()
        If mvarUsers IsNot Nothing Then
            'Note:  Do not set Members = Nothing, just Refresh
            mvarUsers.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The members load lazily. A non-empty cache is returned as is, and without a repository an
    ''' empty list is returned. Otherwise SelectUsersByUserGroupGUID runs. A group with no members
    ''' stays at Count = 0, so it is queried again on every read.
    ''' </summary>
    Public ReadOnly Property Users() As Users
        Get
            If mvarUsers Is Nothing Then
                mvarUsers = New Users
            End If
            If mvarUsers.Count > 0 Then
                Return mvarUsers
            ElseIf mvarRepository Is Nothing Then
                Return mvarUsers
            Else
                Try
                    'Here we grab them all
                    Dim blnExecuted As Boolean
                    Dim objUser As User
                    Dim dt As DataRow
                    Dim mobjGroup As UserGroup
                    With mvarRepository
                        Dim params As New List(Of PPParameter)
                        params.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
                        params.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, GroupGUID))
                        params.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                        With .Server
                            ' Rows are read only when a result came back and reports data
                            ' available. Otherwise the empty collection is returned.
                            Dim objReturn As PPReturn = .ExecuteReader("SelectUsersByUserGroupGUID", params)
                            If objReturn IsNot Nothing AndAlso objReturn.IsDataAvailable Then
                                blnExecuted = True
                            End If
                            If blnExecuted Then
                                ' The columns map by position: 0 GUID, 1 logon name, 2 admin flag,
                                ' 4 user name, 5 description, 6 enabled, 7 can-be-deleted, 8
                                ' can-be-changed, 9 creation date. Column 3 is not read. A change
                                ' in the procedure's column order breaks this mapping.
                                For Each dt In objReturn.DataTable.Rows
                                    mobjGroup = Me
                                    ' Each loaded user takes this group as its owner.
                                    objUser = New User(mobjGroup, CType(dt.Item(0), Guid))
                                    ' LogonName is set through the IUser interface, not directly
                                    ' on User.
                                    CType(objUser, IUser).LogonName = CStr(dt.Item(1))
                                    objUser.AdministratorStatus = CBool(dt.Item(2))
                                    objUser.UserName = CStr(dt.Item(4))
                                    objUser.Description = CStr(dt.Item(5))
                                    objUser.Enabled = CBool(dt.Item(6))
                                    objUser.CanBeDeleted = CBool(dt.Item(7))
                                    objUser.CanBeChanged = CBool(dt.Item(8))
                                    objUser.CreationDate = CDate(dt.Item(9))
                                    mvarUsers.Add(objUser)
                                Next

                            End If
                        End With
                    End With
                Catch ex As Exception
                    ' Any failure, such as a DBNull in a CBool or CStr cast, throws away the
                    ' partial list. The caller gets an empty collection and the next read tries
                    ' again.
                    mvarUsers.Clear()
                End Try
            End If

            Return mvarUsers

        End Get
    End Property
    Private mvarUsers As Users

    ''' <summary>
    ''' Returns True only when the server call succeeds. MyError is set only when the server reports
    ''' a LastError. If an exception occurs, the result is False and MyError is left untouched.
    ''' </summary>
    Public Function Delete(ByRef MyError As ErrorInfo.ApplicationError) As Boolean
        Try
            Dim params As New List(Of PPParameter)
            params.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
            params.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, GroupGUID))
            params.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim objReturn As PPReturn = Repository.Server.ExecuteNonQuery("DeleteUserGroup", params)

            ' Success is judged by a non-Nothing return with no LastError. The @success output
            ' value is not read.
            Dim blnExecuted As Boolean = objReturn IsNot Nothing AndAlso objReturn.LastError Is Nothing
            If blnExecuted Then
                ' A deleted group is dropped from the repository's cached UserGroups, so later
                ' lookups there stop returning it.
                If Repository.UserGroups.Contains(Me) Then
                    Repository.UserGroups.Remove(Me)
                End If
                Return True
            ElseIf objReturn IsNot Nothing AndAlso objReturn.LastError IsNot Nothing Then
                MyError = CType(objReturn.LastError, ErrorInfo.ApplicationError)
            End If
        Catch ex As Exception

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Same success and error rules as Delete. The local name changes only after the server accepts
    ''' the rename, so on failure the object keeps its old name.
    ''' </summary>
    Public Function Rename(ByVal MyNewName As String, ByRef MyError As ErrorInfo.ApplicationError) As Boolean
        Try
            Dim params As New List(Of PPParameter)
            params.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
            params.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, GroupGUID))
            params.Add(New PPParameter("@groupName", SqlDbType.VarChar, 100, ParameterDirection.Input, MyNewName))
            params.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))

            Dim objReturn As PPReturn = Repository.Server.ExecuteNonQuery("RenameUserGroup", params)

            Dim blnExecuted As Boolean = objReturn IsNot Nothing AndAlso objReturn.LastError Is Nothing
            If blnExecuted Then
                ' The field is written directly, and ObjectName reflects the new name at once.
                mvarGroupName = MyNewName
                Return True
            ElseIf objReturn IsNot Nothing AndAlso objReturn.LastError IsNot Nothing Then
                MyError = CType(objReturn.LastError, ErrorInfo.ApplicationError)
            End If
        Catch ex As Exception

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Creates a user in this group and returns it loaded from the repository. It returns Nothing
    ''' on an exception, on an unsuccessful call, or when no user GUID comes back.
    ''' </summary>
    Public Function AddUser(ByVal MyLogonName As String, ByVal MyUserName As String, ByVal MyDomainName As String, _
                            ByVal MySystemAccount As String, Optional ByVal MyDescription As String = "", _
                            Optional ByVal MyPassword As String = "") As User
        Dim params As New List(Of PPParameter)
        Dim objUser As User = Nothing
        Try
            Dim MyCrypto As New CP.CryptoAPI_NET.CryptoAPI()
            params.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
            params.Add(New PPParameter("@usergroupName", SqlDbType.VarChar, 100, ParameterDirection.Input, GroupName))
            params.Add(New PPParameter("@logonName", SqlDbType.VarChar, 100, ParameterDirection.Input, MyLogonName))
            params.Add(New PPParameter("@logonPassword", SqlDbType.VarChar, 100, ParameterDirection.Input, MyPassword))
            params.Add(New PPParameter("@systemAccount", SqlDbType.VarChar, 50, ParameterDirection.Input, MySystemAccount))
            params.Add(New PPParameter("@domainName", SqlDbType.VarChar, 50, ParameterDirection.Input, MyDomainName))
            params.Add(New PPParameter("@userName", SqlDbType.VarChar, 50, ParameterDirection.Input, MyUserName))

            ' The domain and user names are upper-cased before hashing, so "corp" and "CORP" give
            ' the same hash. The password is hashed exactly as given, so its case matters.
            params.Add(New PPParameter("@domainHashValue", SqlDbType.VarChar, 100, ParameterDirection.Input, _
                                       MyCrypto.CreateHash(MyDomainName.ToUpper, CP.CryptoAPI_NET.CryptoAPI.HashTypes.SHA2_512, True, False, False)))

            params.Add(New PPParameter("@userHashValue", SqlDbType.VarChar, 100, ParameterDirection.Input, _
                                       MyCrypto.CreateHash(MyUserName.ToUpper, CP.CryptoAPI_NET.CryptoAPI.HashTypes.SHA2_512, True, False, False)))

            params.Add(New PPParameter("@passwordHashValue", SqlDbType.VarChar, 100, ParameterDirection.Input, _
                                       MyCrypto.CreateHash(MyPassword, CP.CryptoAPI_NET.CryptoAPI.HashTypes.SHA2_512, True, False, False)))

            params.Add(New PPParameter("@description", SqlDbType.VarChar, 500, ParameterDirection.Input, MyDescription))

            ' The new user's admin flag follows the group's AdministratorStatus.
            If AdministratorStatus Then
                params.Add(New PPParameter("@adminStatus", SqlDbType.Bit, 1, ParameterDirection.Input, 1))
            Else
                params.Add(New PPParameter("@adminStatus", SqlDbType.Bit, 1, ParameterDirection.Input, 0))
            End If
            ' Users created here are always marked as deletable and changeable.
            params.Add(New PPParameter("@canBeDeleted", SqlDbType.Bit, 1, ParameterDirection.Input, 1))
            params.Add(New PPParameter("@canBeChanged", SqlDbType.Bit, 1, ParameterDirection.Input, 1))

            Dim MyGUID As System.Guid = System.Guid.Empty
            ' The new user's GUID comes back in this output parameter. It starts as Guid.Empty, so
            ' an empty value means no user was created.
            params.Add(New PPParameter("@userGUID", SqlDbType.UniqueIdentifier, 1, ParameterDirection.Output, System.Guid.Empty))
            params.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))

            With Repository
                Dim objReturn As PPReturn = .Server.ExecuteNonQuery("AddUser", params)
                ' Success here is read from IsSucess, not from LastError as in Delete and Rename.
                If objReturn IsNot Nothing AndAlso objReturn.IsSucess Then
                    MyGUID = CType(objReturn.Parameters("@userGUID").Value, System.Guid)
                    If MyGUID.Equals(System.Guid.Empty) Then
                        Return objUser
                    Else
                        'This is a new user, go and create it!
                        objUser = (CType(.SelectUserByUserGUID(MyGUID), User))
                    End If
                End If
            End With


        Catch ex As Exception

        End Try

        ' Still Nothing unless the fetch above ran.
        Return objUser
    End Function
End Class
