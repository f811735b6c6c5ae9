' Holds SolutionSubQueryGroup items that are looked up by Name without regard to case. Add appends
' a group and returns its index, or returns the index of an existing group with the same name. The
' string indexer returns the first match, or Nothing.
Imports Cydalio.Common

Public Class SolutionSubQueryGroups
    Inherits List(Of SolutionSubQueryGroup)

    Public Function Add(ByVal MyCategory As SolutionSubQueryGroup) As Integer
        ' Adding "ALPHA" when "Alpha" already exists inserts nothing and returns the existing
        ' item's index.
        If Me.CheckingExistingItem(MyCategory.Name) = False Then
            Insert(Count, MyCategory)
        Else
            Return IndexOf(Me.Item(MyCategory.Name))
        End If
        ' A new item goes at the end, so adding to a three-item list returns 3.
        Return Count - 1
    End Function

    Public Function Add(ByVal MyCategory As SolutionSubQueryGroup, ByVal MyCheck As Boolean) As Integer
        If MyCheck = True Then
            ' only add if not found....
            If CheckingExistingItem(MyCategory.Name) = False Then
                Insert(Count, MyCategory)
            Else
                Return IndexOf(Me.Item(MyCategory.Name))
            End If
        Else
            ' With MyCheck False, duplicates are appended, and the string indexer will only ever
            ' return the first of them.
            Insert(Count, MyCategory)
        End If
        Return Count - 1
    End Function

    ' can't use overload on base class
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Count <= 0 Then Return False
        For Each tmpItem In Me
            ' Both sides are upper-cased before comparing, so a group whose Name is Nothing throws
            ' here.
            If tmpItem.Name.ToUpper.Equals(Key.ToUpper) Then Return True
        Next
        Return False
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionSubQueryGroup
        Get
            If Count <= 0 Then Return Nothing
            For Each tmpItem In Me
                If tmpItem.Name.ToUpper.Equals(Mykey.ToUpper) Then Return tmpItem
            Next
            Return Nothing
        End Get
    End Property

End Class
