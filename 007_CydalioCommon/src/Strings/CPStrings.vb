Namespace Strings

    ''' <summary>
    ''' A final class to store, retrieve, insert, and manage strings in collections
    ''' </summary>
    Public Class CPStrings
        Inherits System.Collections.CollectionBase

#Region "Methods:"

        ''' <summary>
        ''' Both sides are compared in upper case, so "abc" and "ABC" count as the same entry.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim MinCounter As Integer
            Dim CatValue As String

            If Count <= 0 Then
                CheckingExistingItem = False
            Else
                For MinCounter = 0 To Count - 1
                    CatValue = Item(MinCounter)
                    If CatValue.ToUpper.Equals(Key.ToUpper) Then
                        CheckingExistingItem = True
                        Exit Function
                    End If
                Next
                CheckingExistingItem = False
            End If
        End Function

        ''' <summary>
        ''' Add a new item of type string to the collection of strings, duplicates are not allowed
        ''' </summary>
        ''' <param name="MyCategory">Represents the string that will be added to the collection</param>
        Public Function Add(ByVal MyCategory As String) As Integer
            If Not CheckingExistingItem(MyCategory) Then
                ' Inserting at List.Count appends, so the new entry's index is Count - 1.
                Insert(List.Count, MyCategory)
                Add = List.Count - 1
            Else
                ' The index of the stored entry, which may differ in case from the argument.
                Add = IndexOf(Item(MyCategory))
            End If
        End Function

        ''' <summary>
        ''' Search for string inside the collection of strings, if exist then return the
        ''' same value back, else, add new string item into the collection and return an empty string
        ''' </summary>
        ''' <param name="MyCategory"></param>
        ''' <returns>String</returns>
        Public Function GetNonUniqueStrings(ByVal MyCategory As String) As String
            ' Returns an empty string when the entry was new and has just been added. Otherwise it
            ' returns the argument as passed, not the stored casing.
            If Not CheckingExistingItem(MyCategory) Then
                Insert(List.Count, MyCategory)
                GetNonUniqueStrings = String.Empty
            Else
                GetNonUniqueStrings = MyCategory
            End If
        End Function

        ''' <summary>
        ''' Adds new item at the specified index to the collection of strings
        ''' </summary>
        ''' <param name="MyIndex">Represents a specific index that will be used to store an new string</param>
        ''' <param name="MyCategory">Represents a new string that will be added to the collection</param>
        Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As String)
            'Stores string value at the specific index
            List.Insert(MyIndex, MyCategory)
        End Sub

        ''' <summary>
        ''' Returns specific string from the collection of strings by its order
        ''' </summary>
        ''' <param name="Index">Represents index for specific string</param>
        ''' <value>Represents string by its value</value>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As String
            Get
                'Return string value from List
                Return CType(List.Item(Index), String)
            End Get
        End Property

        ''' <summary>
        ''' Returns string value from the collection of strings by its value
        ''' </summary>
        ''' <param name="Mykey">Represents string value from the collection of strings</param>
        ''' <value>Represents string value from the collection of strings by its value</value>
        Default Public ReadOnly Property Item(ByVal Mykey As String) As String
            Get
                Dim j As Integer
                Dim c As String

                ' Case is ignored and the stored casing is returned; Nothing when no entry
                ' matches.
                If Count <= 0 Then
                    'Return Nothing! Because, there are no items in the collection
                    Return Nothing
                Else
                    'Begin search algorithm
                    For j = 0 To Count - 1
                        c = Item(j)
                        If c.ToUpper.Equals(Mykey.ToUpper) Then
                            'Return a value!
                            Return c
                        End If
                    Next
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Removes a specific string from the collection, and reduces the count by one unit
        ''' </summary>
        ''' <param name="Category">Represents specific string value to be removed</param>
        Public Sub Remove(ByVal Category As String)
            ' Matches case exactly; CollectionBase raises ArgumentException when no entry equals
            ' the value.
            List.Remove(Category)
        End Sub

        ''' <summary>
        ''' Checks whether a specified string exists in the collection of strings
        ''' </summary>
        ''' <param name="Category">Represents string value to be checked</param>
        ''' <returns>Boolean</returns>
        Public Function Contains(ByVal Category As String) As Boolean
            ' This check is case-sensitive, unlike Add, so it can return False for a value Add
            ' treats as present.
            Contains = List.Contains(Category)
        End Function

        ''' <summary>
        ''' Returns index of specified string value from the collection of strings
        ''' </summary>
        ''' <param name="Category">Represents a string that we need to find its index</param>
        ''' <returns>Integer</returns>
        Public Function IndexOf(ByVal Category As String) As Integer
            ' This search is case-sensitive and returns -1 when no entry matches exactly.
            IndexOf = List.IndexOf(Category)
        End Function

#End Region

    End Class

End Namespace
