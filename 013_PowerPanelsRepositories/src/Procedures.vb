' Names the database procedures for user logon, user groups, users, report groups and reports,
' report permissions, and server groups. Each value is the bare procedure name without the sp_
' prefix that most identifiers here carry. Code therefore selects a command through these
' constants instead of typing the string.
Imports Microsoft.VisualBasic

Public Class Procedures

#Region " Definition "

    Public Const sp_UserLogon As String = "UserLogon"

    Public Const sp_SelectAllUserGroups As String = "SelectAllUserGroups"
    Public Const sp_SelectUsersByUserGroupGUID As String = "SelectUsersByUserGroupGUID"

    Public Const sp_AddUserGroup As String = "AddUserGroup"
    Public Const sp_AddUserToAdminGroup As String = "AddUserToAdminGroup"
    Public Const sp_AddUserToStandardGroup As String = "AddUserToStandardGroup"

    Public Const sp_SelectUserGroupByUserGroupGUID As String = "SelectUserGroupByUserGroupGUID"
    Public Const sp_AddUser As String = "AddUser"
    Public Const sp_AddAdminUserToAllRepositoryObjects As String = "AddAdminUserToAllRepositoryObjects"
    Public Const sp_SelectUserByUserGUID As String = "SelectUserByUserGUID"
    Public Const sp_IsAdmin As String = "IsAdmin"
    Public Const sp_IsSystemAdmin As String = "IsSystemAdmin"

    Public Const sp_DeleteUserGroup As String = "DeleteUserGroup"
    ''' <summary>
    ''' Delete names exist for user groups, users, report groups and reports, but there is none here
    ''' for server groups.
    ''' </summary>
    Public Const sp_DeleteUser As String = "DeleteUser"

    ''' <summary>
    ''' The constants from here down to SELECT_ADMIN_USER_GROUP use upper-case identifiers without
    ''' the sp_ prefix, but their values follow the same bare-name pattern.
    ''' </summary>
    Public Const SELECT_USER_SQL_PERMISSION As String = "SelectUserSqlPermission"
    Public Const SELECT_USER_OLAP_PERMISSION As String = "SelectUserOlapPermission"

    ''' <summary>
    ''' Holds the same string as sp_SelectAllServerGroups below, so either constant names the same
    ''' procedure.
    ''' </summary>
    Public Const SELECT_ALL_SERVER_GROUPS As String = "SelectAllServerGroups"
    Public Const SELECT_SQL_SERVERS_FROM_SERVER_GROUP As String = "SelectSqlServersFromServerGroup"
    Public Const SELECT_OLAP_SERVERS_FROM_SERVER_GROUP As String = "SelectOlapServersFromServerGroup"
    Public Const SELECT_ADMIN_USER_GROUP As String = "SelectAdminUserGroup"

    Public Const sp_RenameUserGroup As String = "RenameUserGroup"
    Public Const sp_RenameUser As String = "RenameUser"

    ''' <summary>
    ''' Root and child report groups have separate select and add names rather than one name with an
    ''' optional parent.
    ''' </summary>
    Public Const sp_SelectRootReportGroups As String = "SelectRootReportGroups"
    Public Const sp_SelectChildReportGroups As String = "SelectChildReportGroups"
    Public Const sp_SelectReportGroupByGUID As String = "SelectReportGroupByGUID"
    Public Const sp_SelectReportsByGroupGUID As String = "SelectReportsByGroupGUID"
    Public Const sp_SelectReportByReportGUID As String = "SelectReportByReportGUID"

    Public Const sp_AddRootReportGroup As String = "AddRootReportGroup"
    Public Const sp_AddChildReportGroup As String = "AddChildReportGroup"
    Public Const sp_AddReport As String = "AddReport"

    Public Const sp_RenameReportGroup As String = "RenameReportGroup"
    Public Const sp_RenameReport As String = "RenameReport"
    Public Const sp_DeleteReportGroup As String = "DeleteReportGroup"
    Public Const sp_DeleteReport As String = "DeleteReport"

    ''' <summary>
    ''' Report permissions are granted either to a single user or to a user group, each through its
    ''' own procedure name.
    ''' </summary>
    Public Const sp_AddReportPermissionToUser As String = "AddReportPermissionToUser"
    Public Const sp_AddReportPermissionToUserGroup As String = "AddReportPermissionToUserGroup"

    Public Const sp_SelectAllServerGroups As String = "SelectAllServerGroups"
    Public Const sp_AddServerGroup As String = "AddServerGroup"
    Public Const sp_SelectServerGroupByGroupGUID As String = "SelectServerGroupByGroupGUID"

#End Region

#Region " Constructors "

#End Region

End Class
