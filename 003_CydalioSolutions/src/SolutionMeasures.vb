' Keeps a list of SolutionMeasure objects that treats names as keys, matching them regardless of
' case. Add checks CheckingExistingItem first and, on a match, returns the existing item's index
' from the name lookup instead of appending.
#Region " SolutionMeasures List Class "

Public Class SolutionMeasures
    Inherits List(Of SolutionMeasure)
#Region " Methods "

    Public Shadows Function Add(ByVal MyCategory As SolutionMeasure) As Integer
        If Not (Me.CheckingExistingItem(MyCategory.Name)) Then
            Dim Index As Integer
            ' Inserting at Count appends, so the new item's index is Count - 1.
            Insert(Count, MyCategory)
            Index = Count - 1
            Return Index
        Else
            ' Adding "abc" when "ABC" sits at index 2 returns 2 and leaves the list unchanged.
            Dim Index As Integer = Me.IndexOf(Me.Item(MyCategory.Name))
            Return Index
        End If
    End Function

    Public Shadows Function Add(ByVal MyCategory As SolutionMeasure, ByVal MyCheck As Boolean) As Integer
        If MyCheck Then
            If Not (Me.CheckingExistingItem(MyCategory.Name)) Then
                Dim Index As Integer
                Insert(Count, MyCategory)
                Index = Count - 1
                Return Index
            Else
                Dim Index As Integer = Me.IndexOf(Me.Item(MyCategory.Name))
                Return Index
            End If
        Else
            ' With MyCheck False, duplicate names get appended, and lookups by name find only the
            ' first.
            Dim Index As Integer
            Insert(Count, MyCategory)
            Index = Count - 1
            Return Index
        End If
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

        If Count <= 0 Then Return False
        For Each Item As SolutionMeasure In Me
            If Item.Name.ToUpper.Equals(Key.ToUpper) Then Return True
        Next
        Return False

    End Function

    ''' <summary>
    ''' Returns the first item whose name matches ignoring case, or Nothing when none matches.
    ''' </summary>
    Public Shadows ReadOnly Property Item(ByVal Mykey As String) As SolutionMeasure
        Get
            If Count <= 0 Then Return Nothing
            For Each ItemSub As SolutionMeasure In Me
                If ItemSub.Name.ToUpper.Equals(Mykey.ToUpper) Then Return ItemSub
            Next
            Return Nothing
        End Get
    End Property

#End Region

End Class

#End Region
