''' <summary>
''' Keeps User objects in a list whose keys are unique regardless of letter case. Add appends only
''' unseen keys and returns an index, while the string indexer looks a user up by key with the same
''' comparison.
''' </summary>
Public Class Users
  Inherits List(Of User)

  Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
    If Me.Count <= 0 Then Return False
    For Each MyItem As User In Me
      ' Both keys are upper-cased first, so "abc" and "ABC" count as the same key.
      If MyItem.Key.ToUpper().Equals(Key.ToUpper()) Then
        Return True
      End If
    Next

    Return False
  End Function


  Public Shadows Function Add(ByVal MyCategory As User) As Integer
    Dim lResult As Integer
    Dim lAdd As Boolean = False
    If CheckingExistingItem(MyCategory.Key) = False Then
      lAdd = True
    End If

    If lAdd Then
      ' Inserting at Count appends, so with three users the new one lands at index 3, which is
      ' Count - 1.
      Insert(Count, MyCategory)
      lResult = Count - 1
    Else
      ' Duplicate key: returns the index of the user stored under that key.
      lResult = IndexOf(Me(MyCategory.Key))
    End If
    Return lResult
  End Function

  Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As User
    Get
      If Me.Count <= 0 Then Return Nothing
      Dim lResult As User = Nothing

      ' The first case-insensitive match wins; with no match or an empty list the result is
      ' Nothing.
      For Each item In Me
        If item.Key.ToUpper().Equals(Mykey.ToUpper()) Then
          lResult = item
          Exit For
        End If
      Next
      Return lResult
    End Get
  End Property
End Class
