' Holds string constants that name user and user-group checks, each value equal to its identifier
' minus the fn_ prefix, so callers use compile-time names instead of repeating literals.
Imports Microsoft.VisualBasic

Public Class Functions

#Region " Definition "

    ''' <summary>
    ''' Const members are implicitly shared, so these are read as Functions.fn_IsValidUser without
    ''' creating an instance.
    ''' </summary>
    Public Const fn_IsValidUser As String = "IsValidUser"
    Public Const fn_IsUserAdmin As String = "IsUserAdmin"
    Public Const fn_IsSystemUser As String = "IsSystemUser"

    Public Const fn_GetAdminUserGroupGUID As String = "GetAdminUserGroupGUID"
    Public Const fn_GetUserGroupGUID As String = "GetUserGroupGUID"
    Public Const fn_IsUserInUserGroup As String = "IsUserInUserGroup"
    Public Const fn_GetUserGroupGUIDForThisUser As String = "GetUserGroupGUIDForThisUser"
    Public Const fn_GetUserGroupNameForThisUser As String = "GetUserGroupNameForThisUser"

    Public Const fn_GetStandardUserGroups As String = "GetStandardUserGroups"

#End Region

#Region " Constructors "

#End Region

End Class
