' Creates a new random GUID string in upper case, with or without its braces and optionally
' prefixed with an underscore.
Imports System

Namespace Strings
    <Serializable()> _
    Public Class GuidHelper
        ' GetGUID (KeepParenthesis, AddUnderscorePrefix)
        Public Shared Function GetGUID(Optional ByVal KeepParenthesis As Boolean = False, _
            Optional ByVal AddUnderscorePrefix As Boolean = False) As String
            Dim GUID As Guid
            Dim returnValue As String
            GUID = Guid.NewGuid()
            returnValue = GUID.ToString("B")
            If Not KeepParenthesis Then
                ' Format "B" gives the 36-character hyphenated GUID wrapped in braces (38
                ' characters); trimming the last character, then the first, leaves the bare 36
                ' characters.
                returnValue = Mid(returnValue, 1, Len(returnValue) - 1)
                returnValue = Mid(returnValue, 2)
            End If
            If AddUnderscorePrefix Then
                returnValue = "_" & returnValue
            End If
            Return returnValue.ToUpper
        End Function
    End Class
End Namespace
