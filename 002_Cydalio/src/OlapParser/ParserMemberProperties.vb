' Keeps a list of parser member properties in which PropertyUniqueName acts as a key. Add appends
' an entry only when no entry already has the same unique name, ignoring case, so entries added
' through it stay unique by that name. The two lookups and the two-argument existence check
' compare exactly, case included, so they can miss an entry that Add treats as a duplicate.
Namespace OlapParser
    Public Class ParserMemberProperties
        Inherits List(Of ParserMemberProperty)

        ''' <summary>
        ''' Shadows hides List.Add only for references typed as this class, so a call through a
        ''' List(Of ParserMemberProperty) reference runs the base Add and skips the duplicate check.
        ''' Returns Count - 1 after a new entry is inserted, or the index of the existing entry.
        ''' </summary>
        Public Shadows Function Add(ByVal MyCategory As ParserMemberProperty) As Integer
            If Not CheckingExistingItem(MyCategory.PropertyUniqueName) = True Then
                Me.Insert(Me.Count, MyCategory)
                Return (Me.Count - 1)
            End If
            ' Example: with "[Size]" at index 0, adding "[SIZE]" inserts nothing and returns 0.
            Return Me.FindIndex(Function(p) p.PropertyUniqueName.ToUpper.Equals(MyCategory.PropertyUniqueName.ToUpper))
        End Function

        ''' <summary>
        ''' Both Name and PropertyUniqueName must match exactly, case included, and the first such
        ''' entry is returned or else Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyName As String, ByVal MyUniqueName As String) As ParserMemberProperty
            Get
                If Count <= 0 Then Return Nothing
                Dim Exists As Boolean
                For Each MyProperty As ParserMemberProperty In Me
                    Exists = MyProperty.Name.Equals(MyName)
                    If Exists Then
                        If MyProperty.PropertyUniqueName.Equals(MyUniqueName) Then
                            Return MyProperty
                        End If
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Compares with case, unlike Add, so after adding "[Size]" a lookup of "[SIZE]" returns
        ''' Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyUniqueName As String) As ParserMemberProperty
            Get
                If Count <= 0 Then Return Nothing
                Dim Exists As Boolean
                For Each MyProperty As ParserMemberProperty In Me
                    Exists = MyProperty.PropertyUniqueName.Equals(MyUniqueName)
                    If Exists Then
                        Return MyProperty
                    End If
                Next
                Return Nothing
            End Get
        End Property

        Public Function CheckingExistingItem(ByVal MyName As String, ByVal MyUniqueName As String) As Boolean
            If Count <= 0 Then Return False
            Dim Exists As Boolean
            For Each MyProperty As ParserMemberProperty In Me
                Exists = MyProperty.Name.Equals(MyName)
                If Exists Then
                    If MyProperty.PropertyUniqueName.Equals(MyUniqueName) Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Ignores case by applying ToUpper to both sides, and Add relies on this check.
        ''' </summary>
        Public Function CheckingExistingItem(ByVal MyUniqueName As String) As Boolean
            If Count <= 0 Then Return False
            Dim Exists As Boolean
            For Each MyProperty As ParserMemberProperty In Me
                Exists = MyProperty.PropertyUniqueName.ToUpper.Equals(MyUniqueName.ToUpper)
                If Exists Then
                    Return True
                End If
            Next
            Return False
        End Function
    End Class
End Namespace
