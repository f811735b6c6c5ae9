' Replaces the server object on each call and proves the user to the UserLogon procedure with
' three Base64 SHA-512 hashes, reading back the user's id. Only when that id is not empty does it
' ask the IsAdmin and IsSystemAdmin procedures, through IsInRole, for the user's roles. The
' outcome returns as the Boolean, with any error placed in MyError.
Imports System.Collections.Generic
Imports PowerPanels.DBServers
Imports Cydalio.Common.ErrorInfo

''' <summary>
''' The log-on to the repository, which 011's repository explorer and its connect and report group
''' dialogs call and no file holds: it opens the repository's SQL Server with the repository's
''' credentials, runs the UserLogon procedure over the hashes AddUser stores, and keeps the user's
''' id and admin state that the other procedures are called with.
''' </summary>
Partial Public Class PowerPanelsRepository

    Public Function AuthenticateUser(ByRef MyError As ApplicationError) As Boolean
        ' Called before mvarServer is replaced by a fresh server object, so each call logs on
        ' anew.
        Me.Disconnect()
        Try
            mvarServer = CPServer.GetServer(ServerEnum.MSSqlServer)
            ' With no repository user name the server is reached by a Windows logon; otherwise the
            ' stored name and password are passed in Registered mode.
            If String.IsNullOrEmpty(mvarUserName) Then
                mvarServer.SetUserCredentials(mvarServerName, mvarDatabaseName, , , UserLogonMode.Integrated)
            Else
                mvarServer.SetUserCredentials(mvarServerName, mvarDatabaseName, mvarUserName, mvarPassword, UserLogonMode.Registered)
            End If

            Dim MyCrypto As New CP.CryptoAPI_NET.CryptoAPI()
            ' For a Windows logon, the name hashed for UserLogon is the account name taken from
            ' the environment.
            Dim MyUserName As String = If(String.IsNullOrEmpty(mvarUserName), System.Environment.UserName, mvarUserName)
            Dim MyParams As New List(Of PPParameter)
            ' Domain and user name are upper-cased before hashing, so any casing of the same
            ' account gives the same hash; the password is hashed as given. Each Base64 hash of 64
            ' bytes is 88 characters, which fits the VarChar of 100.
            MyParams.Add(New PPParameter("@domainHashValue", SqlDbType.VarChar, 100, ParameterDirection.Input, _
                                         MyCrypto.CreateHash(Me.DomainName.ToUpper, CP.CryptoAPI_NET.CryptoAPI.HashTypes.SHA2_512, True, False, False)))
            MyParams.Add(New PPParameter("@userHashValue", SqlDbType.VarChar, 100, ParameterDirection.Input, _
                                         MyCrypto.CreateHash(MyUserName.ToUpper, CP.CryptoAPI_NET.CryptoAPI.HashTypes.SHA2_512, True, False, False)))
            MyParams.Add(New PPParameter("@passwordHashValue", SqlDbType.VarChar, 100, ParameterDirection.Input, _
                                         MyCrypto.CreateHash(If(mvarPassword, String.Empty), CP.CryptoAPI_NET.CryptoAPI.HashTypes.SHA2_512, True, False, False)))
            MyParams.Add(New PPParameter("@userGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Output, System.Guid.Empty))
            MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))

            Dim MyReturn As PPReturn = mvarServer.ExecuteNonQuery(Procedures.sp_UserLogon, MyParams)
            ' Logon needs all three: a result came back, the call succeeded, and the procedure set
            ' @success.
            If MyReturn IsNot Nothing AndAlso MyReturn.IsSucess AndAlso CBool(MyReturn.Parameters("@success").Value) Then
                mvarUserGUID = CType(MyReturn.Parameters("@userGUID").Value, System.Guid)
                ' An empty user id leaves the user logged off even when @success was set, which
                ' leads to the generic error below.
                mvarAuthenticated = Not mvarUserGUID.Equals(System.Guid.Empty)
            ElseIf MyReturn IsNot Nothing AndAlso MyReturn.LastError IsNot Nothing Then
                MyError = MyReturn.LastError
            End If

            If mvarAuthenticated Then
                ' Roles are read only after logon, because both role procedures take the user id
                ' obtained above.
                mvarIsAdmin = Me.IsInRole(Procedures.sp_IsAdmin)
                mvarIsSystemAdmin = Me.IsInRole(Procedures.sp_IsSystemAdmin)
            ElseIf MyError Is Nothing Then
                ' Reached when the logon failed without the procedure reporting an error of its
                ' own, for instance a successful call with @success false.
                MyError = New ApplicationError(ErrorTypeEnum.ApplicationError, ErrorSeverityEnum.Error, 65535, "The user could not be logged on to the repository.", "PowerPanelsRepository", "AuthenticateUser")
            End If
        Catch ex As Exception
            mvarAuthenticated = False
            MyError = New ApplicationError(ErrorTypeEnum.Exception, ErrorSeverityEnum.Error, ex, "PowerPanelsRepository")
        End Try
        Return mvarAuthenticated
    End Function

    ' Runs one of the role procedures (IsAdmin, IsSystemAdmin) for the logged-on user.
    Private Function IsInRole(ByVal MyProcedure As String) As Boolean
        ' Returns false when no result comes back, when the call fails, or when the procedure does
        ' not set @success.
        Dim MyParams As New List(Of PPParameter)
        MyParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarUserGUID))
        MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
        Dim MyReturn As PPReturn = mvarServer.ExecuteNonQuery(MyProcedure, MyParams)
        Return MyReturn IsNot Nothing AndAlso MyReturn.IsSucess AndAlso CBool(MyReturn.Parameters("@success").Value)
    End Function

End Class
