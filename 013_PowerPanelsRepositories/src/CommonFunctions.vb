' Converts a loosely typed value into a Guid: a Guid passes through, a string is parsed, and
' Nothing or any other type gives Guid.Empty.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

Imports Cydalio.Common

Public Class CommonFunctions

    Public Shared Function GetGUID(ByVal MyUserGUID As Object) As Guid
        Dim OK As Boolean = False
        Dim TmpGUID As Guid

        If (MyUserGUID Is Nothing) Then
            Return Guid.Empty
        End If

        OK = MyUserGUID.GetType() Is GetType(Guid)
        If (OK) Then
            Return CType(MyUserGUID, Guid)
        End If

        OK = MyUserGUID.GetType() Is GetType(String)
        If (OK) Then
            ' A malformed string throws here rather than falling through to Guid.Empty.
            TmpGUID = New Guid(CType(MyUserGUID, String))
            Return TmpGUID
        End If

        Return Guid.Empty
    End Function

End Class
