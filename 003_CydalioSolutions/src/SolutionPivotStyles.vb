''' <summary>
''' Keeps pivot styles in a list that is searched by name, ignoring case. Add uses
''' CheckingExistingItem and the name indexer to return the index of an existing style with that
''' name instead of appending a duplicate.
''' </summary>
Public Class SolutionPivotStyles
    Inherits List(Of SolutionPivotStyle)

    Public Shadows Function Add(ByVal MyCategory As SolutionPivotStyle) As Integer
        If Not CheckingExistingItem(MyCategory.Name) Then
            Insert(Count, MyCategory)
            Return Count - 1
        End If
        Return IndexOf(Item(MyCategory.Name))
    End Function

    ''' <summary>
    ''' When MyCheck is False, the style is appended even if its name already exists. The name
    ''' indexer then finds only the earlier entry.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As SolutionPivotStyle, ByVal MyCheck As Boolean) As Integer
        If MyCheck = True Then
            If CheckingExistingItem(MyCategory.Name) Then
                Return IndexOf(Item(MyCategory.Name))
            End If
        End If
        Insert(Count, MyCategory)
        Return Count - 1
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionPivotStyle
        Get
            If Count <= 0 Then
                Return Nothing
            End If

            For I As Integer = 0 To Count - 1
                ' Both names are upper-cased, so "Sales" matches "SALES", and the first match in
                ' list order wins.
                If Item(I).Name.ToUpper.Equals(Mykey.ToUpper) Then
                    Return Item(I)
                End If
            Next

            Return Nothing
        End Get
    End Property

    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Count <= 0 Then

            ' Nothing becomes False in a Boolean function, so an empty list reports no match.
            Return Nothing

        End If

        For Each strKey As SolutionPivotStyle In Me

            If strKey.Name.ToUpper.Equals(Key.ToUpper) Then
                Return True
            End If

        Next

        Return Nothing

    End Function


End Class
