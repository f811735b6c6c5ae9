' Represents one report inside a report group and carries out server-side changes to it: deleting
' it, renaming it and granting access to a user or a user group. Each operation builds a parameter
' list with the caller's GUID, the report's GUID and an output success bit, then runs a named
' stored procedure through the repository's server. A Boolean result reports success, and any
' server error is passed back through the ByRef MyError argument. Reports is a typed collection
' that holds Report objects.
Imports PowerPanels.DBServers
Imports Cydalio.Common.ErrorInfo

Public Class Report
  Inherits BaseObject
  Implements IReport

  ''' <summary>
  ''' The owning group is set once in the constructor, and FullName builds on it.
  ''' </summary>
  Private mvarReportGroup As ReportGroup
  Private mvarCommand As String
  Private mvarIsValid As Boolean

  ''' <summary>
  ''' Friend, so only code in this assembly can create reports; the base receives the group's
  ''' repository, which the methods below cast to PowerPanelsRepository to reach its server.
  ''' </summary>
  Friend Sub New(ByVal MyReportGroup As ReportGroup, ByVal MyReportGUID As Object)
    MyBase.New(MyReportGroup.Repository, MyReportGUID)
    mvarReportGroup = MyReportGroup
    mvarIsValid = True
  End Sub

  Public Property Command() As String Implements IReport.Command
    Get
      Dim nullValue As Boolean
      ' A null or empty command is replaced with String.Empty and stored back, so callers never
      ' get Nothing from this getter.
      nullValue = System.String.IsNullOrEmpty(mvarCommand)
      If nullValue Then
        mvarCommand = System.String.Empty
      End If
      Return mvarCommand
    End Get
    Set(ByVal value As String)
      ' The setter stores the value as given, including Nothing; only the getter normalizes it.
      mvarCommand = value
    End Set
  End Property

  Public ReadOnly Property ReportGroup() As ReportGroup
    Get
      Return mvarReportGroup
    End Get
  End Property

  Public Function Delete(ByRef MyError As ApplicationError) As Boolean Implements IReport.Delete

    Try
      ' Every operation in this class sends @callerGUID and @reportGUID as 16-byte
      ' uniqueidentifiers plus a 1-byte output @success bit, then adds its own extra inputs.
      Dim iParams As New List(Of PPParameter)
      Dim AddOK As Boolean
      AddOK = False
      Dim Result As PPReturn = Nothing

      '---Setup the parameters---
      iParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16,
                            ParameterDirection.Input, UserGUID))
      iParams.Add(New PPParameter("@reportGUID", SqlDbType.UniqueIdentifier, 16,
                            ParameterDirection.Input, ObjectGUID))
      iParams.Add(New PPParameter("@success", SqlDbType.Bit, 1,
                                  ParameterDirection.Output, 0))

      '---Execute the stored procedures---
      Result = CType(Repository, PowerPanelsRepository).Server.ExecuteNonQuery("DeleteReport", iParams)

      ' There are three outcomes: a server error is copied into MyError and False is returned; a
      ' result with no error returns True; a Nothing result returns False with MyError left
      ' unchanged.
      If Not Result Is Nothing Then
        If Not Result.LastError Is Nothing Then
          '---An error has occured---
          MyError = CType(Result.LastError, ApplicationError)
        Else
          AddOK = True
        End If
      Else
        '---This should never happen---
      End If

      If AddOK Then
        Return True
      End If

    Catch ex As Exception
    End Try

    ' This line is reached on a server error, on a Nothing result, or on any caught exception,
    ' such as a failed cast of Repository. Exceptions leave MyError unchanged.
    Return False

  End Function


  Public Function Rename(ByVal MyNewName As String, ByRef MyError As ApplicationError) As Boolean Implements IReport.Rename

    Try

      Dim iParams As New List(Of PPParameter)
      Dim AddOK As Boolean = False

      Dim Result As PPReturn = Nothing

      '---Setup the parameters---
      iParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16,
                            ParameterDirection.Input, UserGUID))
      iParams.Add(New PPParameter("@reportGUID", SqlDbType.UniqueIdentifier, 16,
                            ParameterDirection.Input, ObjectGUID))
      ' The new name goes to the server as VarChar of length 100.
      iParams.Add(New PPParameter("@reportName", SqlDbType.VarChar, 100,
                           ParameterDirection.Input, MyNewName))
      iParams.Add(New PPParameter("@success", SqlDbType.Bit, 1,
                                  ParameterDirection.Output, 0))

      '---Execute the stored procedures---
      Result = CType(Repository, PowerPanelsRepository).Server.ExecuteNonQuery("RenameReport", iParams)
      If Not Result Is Nothing Then
        If Not Result.LastError Is Nothing Then
          '---An error has occured---
          MyError = CType(Result.LastError, ApplicationError)
        Else
          AddOK = True
          ' ObjectName changes locally only after the server reports no error, so a failed rename
          ' keeps the old name on this object.
          Me.ObjectName = MyNewName
        End If
      Else
      End If


      If AddOK Then
        Return True
      End If

    Catch ex As Exception
    End Try

    Return False

  End Function

  Public Function AddReportPermissionToUser(ByVal MyUser As User, ByRef MyError As ApplicationError) As Boolean Implements IReport.AddReportPermissionToUser

    Dim Result As PPReturn = Nothing

    Try
      Dim iParams As New List(Of PPParameter)
      Dim AddOK As Boolean
      AddOK = False

      '---Setup the parameters---
      iParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16,
                                  ParameterDirection.Input, UserGUID))
      ' The grantee's GUID comes from MyUser. If MyUser is Nothing, the NullReferenceException is
      ' caught inside the Try.
      iParams.Add(New PPParameter("@userGUID", SqlDbType.UniqueIdentifier, 16,
                                  ParameterDirection.Input, MyUser.UserGUID))
      iParams.Add(New PPParameter("@reportGUID", SqlDbType.UniqueIdentifier, 16,
                                  ParameterDirection.Input, ObjectGUID))
      iParams.Add(New PPParameter("@success", SqlDbType.Bit, 1,
                                  ParameterDirection.Output, 0))

      '---Execute the stored procedures---
      Result = CType(Repository, PowerPanelsRepository).Server.ExecuteNonQuery("AddReportPermissionToUser", iParams)

      If Not Result Is Nothing Then
        If Not Result.LastError Is Nothing Then
          '---An error has occured---
          MyError = CType(Result.LastError, ApplicationError)
        Else
          AddOK = True
        End If
      Else
        '---This should never happen---
      End If

      ' If AddOK is false or an exception is caught, execution reaches End Function with no
      ' Return, so VB returns the Boolean default, False.
      If AddOK Then
        Return True
      End If

    Catch ex As Exception
    End Try

  End Function


  Public Function AddReportPermissionToUserGroup(ByVal MyUserGroup As UserGroup, ByRef MyError As ApplicationError) As Boolean Implements IReport.AddReportPermissionToUserGroup
    Dim Result As PPReturn = Nothing

    Try
      Dim iParams As New List(Of PPParameter)
      Dim AddOK As Boolean
      AddOK = False

      '---Setup the parameters---
      iParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16,
                                  ParameterDirection.Input, UserGUID))
      ' Same flow as the user grant, but the grantee is identified by the group's GroupGUID and
      ' sent as @groupGUID.
      iParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16,
                                  ParameterDirection.Input, MyUserGroup.GroupGUID))
      iParams.Add(New PPParameter("@reportGUID", SqlDbType.UniqueIdentifier, 16,
                                  ParameterDirection.Input, ObjectGUID))
      iParams.Add(New PPParameter("@success", SqlDbType.Bit, 1,
                                  ParameterDirection.Output, 0))

      '---Execute the stored procedures---
      Result = CType(Repository, PowerPanelsRepository).Server.ExecuteNonQuery("AddReportPermissionToUserGroup", iParams)

      If Not Result Is Nothing Then
        If Not Result.LastError Is Nothing Then
          '---An error has occured---
          MyError = CType(Result.LastError, ApplicationError)
        Else
          AddOK = True
        End If
      Else
        '---This should never happen---
      End If

      ' As in the user grant, every path except a clean server result falls through to End
      ' Function and yields False.
      If AddOK Then
        Return True
      End If

    Catch ex As Exception
    End Try


  End Function

  Public ReadOnly Property FullName As String
    Get
      ' The group's full name and this report's name are joined with a backslash; for example,
      ' group "Sales\Monthly" and report "Q1" give "Sales\Monthly\Q1".
      Return ReportGroup.FullName & "\" & Me.ObjectName
    End Get
  End Property

End Class

Public Class Reports
  Inherits BaseCollection(Of Report)

  ''' <summary>
  ''' The constructor adds nothing to BaseCollection; items are added through the base collection's
  ''' members.
  ''' </summary>
  Public Sub New()
  End Sub

End Class
