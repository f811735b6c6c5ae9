''' <summary>
''' Keeps a list of SolutionNamedSetGroup items that are told apart by Name, ignoring case. Both Add
''' overloads append at the end and return the new index, but a checked Add returns the index of the
''' existing same-named group instead of adding.
''' </summary>
Public Class SolutionNamedSetGroups
Inherits List(Of SolutionNamedSetGroup)


''' <summary>
''' Example: with "Alpha" at index 0, adding "ALPHA" inserts nothing and returns 0, while adding
''' "Beta" appends it and returns 1.
''' </summary>
Public Overloads Function Add(ByVal MyCategory As SolutionNamedSetGroup) As Integer
    If Me.CheckingExistingItem(MyCategory.Name) = False Then
        MyBase.Insert(Me.Count, MyCategory)
        Return Me.Count - 1
    Else
        Return Me.IndexOf(Me.Item(MyCategory.Name))
    End If
End Function

''' <summary>
''' When MyCheck is False, duplicate names can be appended, and later name lookups return only the
''' first of them.
''' </summary>
Public Overloads Function Add(ByVal MyCategory As SolutionNamedSetGroup, ByVal MyCheck As Boolean) As Integer
    If MyCheck = True Then
        If Me.CheckingExistingItem(MyCategory.Name) = False Then
            MyBase.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        Else
            Return Me.IndexOf(Me.Item(MyCategory.Name))
        End If
    Else
        MyBase.Insert(Me.Count, MyCategory)
        Return Me.Count - 1
    End If
End Function

''' <summary>
''' Both Add overloads call this, so an override changes what counts as a name clash for both.
''' </summary>
Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
    If Me.Count <= 0 Then
        CheckingExistingItem = False
        Exit Function
    End If

    For Each m As SolutionNamedSetGroup In Me
        ' Calling ToUpper on both sides makes the match case-insensitive under the current
        ' culture.
        If m.Name.ToUpper.Equals(Key.ToUpper) Then
            Return True
        End If
    Next

    CheckingExistingItem = False
End Function


Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionNamedSetGroup
    Get
        If Me.Count <= 0 Then
            Item = Nothing
            Exit Property
        End If

        For Each m As SolutionNamedSetGroup In Me
            If m.Name.ToUpper.Equals(Mykey.ToUpper) Then
                Return m
            End If
        Next

        Item = Nothing
    End Get
End Property

End Class
