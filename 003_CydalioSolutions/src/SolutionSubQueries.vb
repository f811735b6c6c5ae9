''' <summary>
''' Keeps SolutionSubQuery items in a list keyed case-insensitively by Name, where Add appends a new
''' item and returns its index, or returns the index of an existing same-named item instead.
''' </summary>
Public Class SolutionSubQueries
  Inherits List(Of SolutionSubQuery)

  Public Overloads Function Add(ByVal MyCategory As SolutionSubQuery) As Integer

    If Not Me.CheckingExistingItem(MyCategory.Name) Then
      Me.Insert(Me.Count, MyCategory)
    Else
      Return Me.IndexOf(Me.Item(MyCategory.Name))
    End If
    ' Insert at Count appends, so Count - 1 is the new item's index.
    Return Me.Count - 1

  End Function

  Public Overloads Function Add(ByVal MyCategory As SolutionSubQuery,
                                ByVal MyCheck As Boolean) As Integer
    Dim CheckincItem As Boolean
    CheckincItem = MyCheck
    ' With MyCheck False the item is appended even if its name already exists, and the string
    ' indexer then returns only the first match.
    If Not CheckincItem Then
      Me.Insert(Me.Count, MyCategory)
    Else
      If Not Me.CheckingExistingItem(MyCategory.Name) Then
        Me.Insert(Me.Count, MyCategory)
      Else
        Return Me.IndexOf(Me.Item(MyCategory.Name))
      End If
    End If
    Return Me.Count - 1
  End Function

  Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
    If Me.Count > 0 Then
      For Each MyCategory As SolutionSubQuery In Me
        ' Names are compared upper-cased, so the key "sales" matches an item named "Sales", while
        ' a Nothing name or key throws here.
        If MyCategory.Name.ToUpper.Equals(Key.ToUpper) Then Return True
      Next
      Return False
    Else
      Return False
    End If
  End Function

  Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionSubQuery
    Get
      If Me.Count > 0 Then
        For Each MyCategory As SolutionSubQuery In Me
          If MyCategory.Name.ToUpper.Equals(Mykey.ToUpper) Then
            Return MyCategory
          End If
        Next
      End If
      Return Nothing
    End Get
  End Property

End Class
