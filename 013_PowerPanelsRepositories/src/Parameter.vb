' Collects the parameter names for database commands in one place, each prefixed with @ as SQL
' Server named parameters are written, so every caller uses the same spelling.
Imports Microsoft.VisualBasic

Public Class Parameter

#Region " Definition "

    Public Const SUCCESS As String = "@success"
    Public Const IS_ADMIN As String = "@isAdmin"
    Public Const IS_SYSTEM_ADMIN As String = "@isSystemAdmin"

    ''' <summary>
    ''' These hash-value names are distinct strings from LOGON_NAME and LOGON_PASSWORD below, so
    ''' choose the one the target command declares.
    ''' </summary>
    Public Const DOMAIN_HASH_VALUE As String = "@domainHashValue"
    Public Const USER_HASH_VALUE As String = "@userHashValue"
    Public Const PASSWORD_HASH_VALUE As String = "@passwordHashValue"

    Public Const CALLER_GUID As String = "@callerGUID"
    Public Const PARENT_GUID As String = "@parentGUID"
    Public Const OBJECT_GUID As String = "@objectGUID"

    Public Const GROUP_GUID As String = "@groupGUID"
    Public Const REPORT_GUID As String = "@reportGUID"

    Public Const GROUP_NAME As String = "@groupName"
    Public Const REPORT_NAME As String = "@reportName"
    Public Const DESCRIPTION As String = "@description"
    Public Const COMMAND As String = "@command"
    Public Const ADMINISTRATOR_STATUS As String = "@administratorStatus"

    Public Const CAN_BE_DELETED As String = "@canBeDeleted"
    Public Const CAN_BE_CHANGED As String = "@canBeChanged"

    Public Const USER_GROUP_NAME As String = "@usergroupName"

    Public Const LOGON_NAME As String = "@logonName"
    Public Const LOGON_PASSWORD As String = "@logonPassword"
    Public Const SYSTEM_ACCOUNT As String = "@systemAccount"
    Public Const DOMAIN_NAME As String = "@domainName"
    Public Const USER_NAME As String = "@userName"
    Public Const ADMIN_STATUS As String = "@adminStatus"
    Public Const ENABLED As String = "@enabled"
    Public Const USER_GUID As String = "@userGUID"

#End Region

#Region " Constructors "

#End Region

End Class
