' Keeps a list of parser items where each unique name appears once, compared case-insensitively by
' upper-casing both sides.
Namespace OlapParser
Public Class ParserMembers
    Inherits List(Of ParserMember)

    ''' <summary>
    ''' Shadows rather than overrides List.Add: a duplicate is silently dropped, but calls made
    ''' through a List(Of ParserMember) reference skip this check.
    ''' </summary>
    Public Shadows Sub Add(ByVal MyCategory As ParserMember)
        If Me.CheckingExistingItem(MyCategory.UniqueName) Then Exit Sub
        Me.Insert(Me.Count, MyCategory)
    End Sub
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As ParserMember
        Get
            If Me.Count <= 0 Then Return Nothing
            ' Linear scan returning the first case-insensitive match, or Nothing.
            For Each k As ParserMember In Me
                If k.UniqueName.ToUpper.Equals(Mykey.ToUpper) Then
                    Return k
                End If
            Next
            Return Nothing
        End Get
    End Property
    Public Overridable Function CheckingExistingItem(ByVal Mykey As String) As Boolean
        If Me.Count <= 0 Then Return False
        For Each k As ParserMember In Me
            If k.UniqueName.ToUpper.Equals(Mykey.ToUpper) Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
End Namespace
