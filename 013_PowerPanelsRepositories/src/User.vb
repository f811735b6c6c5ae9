''' <summary>
''' Holds one user's account data within a user group, and renames or deletes that user through
''' stored procedures on the repository's server. The constructor fixes the group and GUID. The
''' other fields are filled later through Friend setters, so only code in the same assembly can
''' change them, except TotalLogons, whose setter is public. Rename and Delete both send the
''' repository's user GUID as the caller and this user's GUID as the target. They change local state
''' only when the server returns a result with no error: Rename updates the cached logon name, and
''' Delete removes the user from its group's Users collection.
''' </summary>
Public Class User
    Implements IUser

    ' Some variables on the User.
    Private mvarUserGroup As UserGroup
    Private mvarIsValid As Boolean
    Private mvarUserGUID As Guid
    Private mvarLogonName As String
    Private mvarSystemAccount As String
    Private mvarDomainName As String
    Private mvarUserName As String
    Private mvarDescription As String
    Private mvarAdministratorStatus As Boolean
    Private mvarSystemStatus As Boolean
    Private mvarCanBeDeleted As Boolean
    Private mvarCanBeChanged As Boolean
    Private mvarCreationDate As DateTime
    Private mvarEnabled As Boolean
    Private mvarLastLogonDate As DateTime
    Private mvarTotalLogons As Integer

    ''' <summary>
    ''' Only the group and GUID are set here. Every other field keeps its default (False, Nothing,
    ''' zero or DateTime.MinValue) until a loader sets it through the Friend setters.
    ''' </summary>
    Friend Sub New(ByVal MyUserGroup As UserGroup, ByVal MyUserGUID As Guid)
        mvarUserGroup = MyUserGroup
        mvarUserGUID = MyUserGUID
        mvarIsValid = True
    End Sub

    Public ReadOnly Property Repository() As PowerPanelsRepository
        Get
            ' Reached through the owning group, so a group of Nothing makes this throw. Inside
            ' Rename or Delete, that exception ends in a False result.
            Return mvarUserGroup.Repository
        End Get
    End Property

    Public ReadOnly Property UserGroup() As UserGroup Implements IUser.UserGroup
        Get
            Return mvarUserGroup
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

    Public Property SystemStatus() As Boolean
        Get
            Return mvarSystemStatus
        End Get
        Friend Set(ByVal value As Boolean)
            mvarSystemStatus = value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return mvarEnabled
        End Get
        Friend Set(ByVal value As Boolean)
            mvarEnabled = value
        End Set
    End Property

    Public Property CanBeChanged() As Boolean
        Get
            Return mvarCanBeChanged
        End Get
        Friend Set(ByVal value As Boolean)
            mvarCanBeChanged = value
        End Set
    End Property

    Public Property CanBeDeleted() As Boolean
        Get
            Return mvarCanBeDeleted
        End Get
        Friend Set(ByVal value As Boolean)
            mvarCanBeDeleted = value
        End Set
    End Property

    Public Property CreationDate() As DateTime
        Get
            Return mvarCreationDate
        End Get
        Friend Set(ByVal value As DateTime)
            mvarCreationDate = value
        End Set
    End Property

    Public Property LastLogonDate() As DateTime
        Get
            Return mvarLastLogonDate
        End Get
        Friend Set(ByVal value As DateTime)
            mvarLastLogonDate = value
        End Set
    End Property

    Public Property Description() As String
        Get
            ' Null is replaced by an empty string and stored back, so this getter never returns
            ' Nothing. SystemAccount, DomainName, UserName and LogonName use the same pattern.
            If String.IsNullOrEmpty(mvarDescription) Then
                mvarDescription = String.Empty
            End If

            Return mvarDescription
        End Get
        Friend Set(ByVal value As String)
            mvarDescription = value
        End Set
    End Property

    Public ReadOnly Property UserGUID() As Guid Implements IUser.UserGUID
        Get
            Return mvarUserGUID
        End Get
    End Property

    ''' <summary>
    ''' This is private but bound to IUser.LogonName, so outside code reaches it only through the
    ''' interface or through ObjectName.
    ''' </summary>
    Private Property LogonName() As String Implements IUser.LogonName
        Get
            If String.IsNullOrEmpty(mvarLogonName) Then
                mvarLogonName = String.Empty
            End If

            Return mvarLogonName
        End Get
        Set(ByVal value As String)
            mvarLogonName = value
        End Set
    End Property

    ''' <summary>
    ''' The logon name, as the repository's loaders set it.
    ''' </summary>
    Public Property ObjectName() As String
        Get
            Return LogonName
        End Get
        Friend Set(ByVal value As String)
            LogonName = value
        End Set
    End Property

    ''' <summary>
    ''' The text of UserGUID, by which Users finds a user.
    ''' </summary>
    Friend ReadOnly Property Key() As String
        Get
            ' Guid.ToString gives the default hyphenated form, 36 characters of lowercase hex
            ' digits and hyphens, so two users with the same GUID always produce the same key.
            Return mvarUserGUID.ToString
        End Get
    End Property

    Public Property SystemAccount() As String
        Get
            If String.IsNullOrEmpty(mvarSystemAccount) Then
                mvarSystemAccount = String.Empty
            End If

            Return mvarSystemAccount
        End Get
        Friend Set(ByVal value As String)
            mvarSystemAccount = value
        End Set
    End Property

    Public Property DomainName() As String
        Get
            If String.IsNullOrEmpty(mvarDomainName) Then
                mvarDomainName = String.Empty
            End If

            Return mvarDomainName
        End Get
        Friend Set(ByVal value As String)
            mvarDomainName = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            If String.IsNullOrEmpty(mvarUserName) Then
                mvarUserName = String.Empty
            End If
            Return mvarUserName
        End Get
        Friend Set(ByVal value As String)
            mvarUserName = value
        End Set
    End Property

    Public Property TotalLogons() As Integer Implements IUser.TotalLogons
        Get
            Return mvarTotalLogons
        End Get
        Set(ByVal value As Integer)
            mvarTotalLogons = value
        End Set
    End Property

    Public Function Rename(ByVal MyNewName As String, ByRef MyError As Cydalio.Common.ErrorInfo.ApplicationError) As Boolean
        Try
            Dim objParameters As New List(Of DBServers.PPParameter)
            ' The caller GUID comes from the repository and the target GUID is this user's. 16 is
            ' the byte size of a uniqueidentifier.
            objParameters.Add(New DBServers.PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Repository.UserGUID))
            objParameters.Add(New DBServers.PPParameter("@userGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))

            objParameters.Add(New DBServers.PPParameter("@logonName", SqlDbType.VarChar, 100, ParameterDirection.Input, MyNewName))
            objParameters.Add(New DBServers.PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))

            ' The stored procedure is chosen by the name RenameUser. The result's LastError, not
            ' an exception, is how the server reports failure.
            Dim objReturn As DBServers.PPReturn = Repository.Server.ExecuteNonQuery("RenameUser", objParameters)

            ' Success is judged only by a non-Nothing result with no LastError. Only then is the
            ' cached name replaced, so a failed rename leaves ObjectName unchanged.
            If objReturn IsNot Nothing AndAlso objReturn.LastError Is Nothing Then
                mvarLogonName = MyNewName
                Return True
            End If

            ' MyError is written only here. When the server returns Nothing, or an exception is
            ' thrown, MyError keeps whatever value the caller passed in.
            If objReturn IsNot Nothing AndAlso objReturn.LastError IsNot Nothing Then
                MyError = objReturn.LastError
            End If

        Catch ex As Exception
        End Try

        ' A LastError result, a Nothing result and any exception all reach this line and return
        ' False.
        Return False
    End Function

    Public Function Delete(ByRef MyError As Cydalio.Common.ErrorInfo.ApplicationError) As Boolean
        Try
            Dim objParameters As New List(Of DBServers.PPParameter)
            objParameters.Add(New DBServers.PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Repository.UserGUID))
            objParameters.Add(New DBServers.PPParameter("@userGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, UserGUID))
            objParameters.Add(New DBServers.PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            ' The parameter list is the same as in Rename, minus the name. The DeleteUser
            ' procedure is chosen by name.
            Dim objReturn As DBServers.PPReturn = Repository.Server.ExecuteNonQuery("DeleteUser", objParameters)

            If objReturn IsNot Nothing AndAlso objReturn.LastError Is Nothing Then
                ' The Contains guard means a user already missing from the group's collection
                ' still counts as deleted once the server reports no error.
                If UserGroup.Users.Contains(Me) Then
                    UserGroup.Users.Remove(Me)
                End If

                Return True
            End If

            If objReturn IsNot Nothing AndAlso objReturn.LastError IsNot Nothing Then
                MyError = objReturn.LastError
            End If

        Catch ex As Exception
        End Try

        ' As in Rename, any exception or failed result ends here with False, and MyError is set
        ' only when a LastError came back.
        Return False
    End Function
End Class
