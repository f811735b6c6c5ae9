' Keeps a list of ParserLevel objects keyed by two names: the unique name of their ParserHierarchy
' and their own unique name, both compared case-insensitively. Add checks CheckingExistingItem and
' then reads the two-key default property, so a level already present is not appended again, and
' the caller gets the index of the stored copy.
Namespace OlapParser
    Public Class ParserLevels
        Inherits List(Of ParserLevel)
        Public Overloads Function Add(MyCategory As ParserLevel) As Integer
            If CheckingExistingItem(MyCategory.ParserHierarchy.UniqueName, MyCategory.UniqueName) = False Then
                MyBase.Insert(Count, MyCategory)
                Return Count - 1
            Else
                ' Returns the index of the first matching stored level, which may be a different
                ' object from the argument; the argument is not stored.
                Return MyBase.IndexOf(Me(MyCategory.ParserHierarchy.UniqueName, MyCategory.UniqueName))
            End If
        End Function
        ''' <summary>
        ''' Overridable, so a derived list can change the duplicate rule that Add relies on.
        ''' </summary>
        Public Overridable Overloads Function CheckingExistingItem(Key1 As String, Key2 As String) As Boolean
            If MyBase.Count <= 0 Then Return False
            For Each Item As ParserLevel In Me
                If Item.ParserHierarchy.UniqueName.ToUpper.Equals(Key1.ToUpper) Then
                    If Item.UniqueName.ToUpper.Equals(Key2.ToUpper) Then Return True
                End If
            Next
            Return False
        End Function

        Default Public Overloads ReadOnly Property Item(Key1 As String, Key2 As String) As ParserLevel
            Get
                If MyBase.Count <= 0 Then Return Nothing
                For Each Levels As ParserLevel In Me
                    If Levels.ParserHierarchy.UniqueName.ToUpper.Equals(Key1.ToUpper) Then
                        If Levels.UniqueName.ToUpper.Equals(Key2.ToUpper) Then
                            Return Levels
                        End If
                    End If
                Next
                Return Nothing
            End Get
        End Property
    End Class
End Namespace
