' Keeps an ordered list of strings where Add skips case-insensitive duplicates, returning the
' existing index instead. Add and the string indexer compare case-insensitively, while Remove,
' Contains and IndexOf use the underlying list's exact matching.
Namespace ObjectModel

    Public Class ReportStrings : Inherits CollectionBase

        '*==========================================
        '         Public Methods
        '*==========================================
        Public Function Add(ByVal MyCategory As String) As Integer
            ' Add the object to the collection.
            ' Get the index of the object in the collection
            If Not (CheckingExistingItem(MyCategory)) Then
                Me.Insert(Me.List.Count, MyCategory)
                ' The new item is appended, so its index is Count - 1; with two items already
                ' stored it lands at 2.
                Add = Me.List.Count - 1
            Else
                ' The string indexer returns the stored spelling, which IndexOf then matches
                ' exactly, so adding "sales" when "Sales" is stored returns the index of "Sales".
                Add = Me.IndexOf(Me(MyCategory))
            End If
        End Function

        Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As String)
            Me.List.Insert(MyIndex, MyCategory)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As String
            Get
                Return CType(Me.List(Index), String)
            End Get
        End Property

        ''' <summary>
        ''' Returns the first stored string equal to the key ignoring case, in its stored casing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Mykey As String) As String
            Get
                Dim strResult As String
                Dim strValue As String
                Dim i As Integer
                If Me.Count > 0 Then
                    For i = 0 To Me.Count - 1
                        strValue = Me(i)
                        If strValue.ToUpper.Equals(Mykey.ToUpper) Then
                            Return strValue
                        End If
                    Next
                End If
                ' Reached on an empty list or no match; strResult was never assigned, so Nothing
                ' is returned.
                Return strResult
            End Get
        End Property

        Public Sub Remove(ByVal Category As String)
            Me.List.Remove(Category)
        End Sub

        Public Function Contains(ByVal Category As String) As Boolean
            ' Exact match: Contains("SALES") is False when only "Sales" is stored.
            Return Me.List.Contains(Category)
        End Function

        Public Function IndexOf(ByVal Category As String) As Integer
            Return Me.List.IndexOf(Category)
        End Function

        '*==========================================
        '        Protected/Private properties
        '*==========================================

        Private Function CheckingExistingItem(ByVal Key As String) As Boolean
            ' Drives Add's duplicate rule with the same upper-cased comparison as the string
            ' indexer.
            Dim i As Integer
            Dim strValue As String
            If Me.Count > 0 Then
                For i = 0 To Me.Count - 1
                    strValue = Me(i)
                    If strValue.ToUpper.Equals(Key.ToUpper) Then
                        Return True
                    End If
                Next
            End If
            Return False
        End Function

    End Class
End Namespace
