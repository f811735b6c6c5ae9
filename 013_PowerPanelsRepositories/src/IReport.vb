''' <summary>
''' A report stored in the repository, with the calls that change it.
''' </summary>
Public Interface IReport
    Property Command() As String
    Function Delete(ByRef MyError As Cydalio.Common.ErrorInfo.ApplicationError) As Boolean
    Function Rename(ByVal MyNewName As String, ByRef MyError As Cydalio.Common.ErrorInfo.ApplicationError) As Boolean
    Function AddReportPermissionToUser(ByVal MyUser As User, ByRef MyError As Cydalio.Common.ErrorInfo.ApplicationError) As Boolean
    Function AddReportPermissionToUserGroup(ByVal MyUserGroup As UserGroup, ByRef MyError As Cydalio.Common.ErrorInfo.ApplicationError) As Boolean
End Interface
