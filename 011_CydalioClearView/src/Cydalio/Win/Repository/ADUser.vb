' Holds four public string fields with no logic; each stays Nothing until assigned.
Imports Cydalio.ClearView
Namespace Global.Cydalio.Win.Repository
    Public Class ADUser
        Public SAMAccountName As String
        Public givenName As String
        Public sn As String
        Public userPrincipalName As String
    End Class
End Namespace
