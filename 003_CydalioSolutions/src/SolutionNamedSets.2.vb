' Keeps a list of SolutionNamedSet entries found by name, where names match without regard to case
' because both sides are upper-cased before comparing. Add appends and returns the new index,
' unless CheckingExistingItem finds the name; then the string Item lookup gives the existing
' entry, and its index is returned.
#Region "SolutionNamedSets"
Public Class SolutionNamedSets : Inherits List(Of SolutionNamedSet)

    Public Overloads Function Add(ByVal MyCategory As SolutionNamedSet) As Integer

        If Not Me.CheckingExistingItem(MyCategory.Name) Then
            ' Inserting at Count appends, so Count - 1 is the new entry's index; with three
            ' entries it lands at index 3.
            MyBase.Insert(MyBase.Count, MyCategory)
            Add = MyBase.Count - 1
        Else
            ' On a name match nothing is added; the index is that of the entry holding the name.
            Add = MyBase.IndexOf(Me.Item(MyCategory.Name))
        End If

    End Function
    Public Overloads Function Add(ByVal MyCategory As SolutionNamedSet, ByVal MyCheck As Boolean) As Integer
        Dim Existing As Boolean
        If MyCheck Then
            Existing = Me.CheckingExistingItem(MyCategory.Name)
        Else
            ' With MyCheck False no name check runs, so a duplicate name is appended and name
            ' lookups still return only the first.
            Existing = False
        End If
        If Not Existing Then
            MyBase.Insert(MyBase.Count, MyCategory)
            Add = MyBase.Count - 1
        Else
            Add = MyBase.IndexOf(Me.Item(MyCategory.Name))
        End If
    End Function
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim Existing As SolutionNamedSet
        If Me.Count <= 0 Then
            CheckingExistingItem = False
            Exit Function
        End If

        For Each Existing In Me
            ' Comparing upper-cased copies makes "Alpha" and "ALPHA" the same key.
            If Existing.Name.ToUpper.Equals(Key.ToUpper) Then
                CheckingExistingItem = True
                Exit Function
            End If
        Next

        CheckingExistingItem = False

    End Function
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionNamedSet

        Get

            Dim Category As SolutionNamedSet
            If Me.Count <= 0 Then
                Item = Nothing
                Exit Property
            End If
            ' If no name matches, Item is never assigned and the property returns Nothing, as it
            ' does for an empty list.
            For Each Category In Me
                If Category.Name.ToUpper.Equals(Mykey.ToUpper) Then
                    Item = Category
                    Exit For
                End If
            Next

        End Get

    End Property

End Class
#End Region
