' Keeps an ordered list of SolutionDimension objects whose names act as keys compared without
' regard to case. Add appends only names not already present, unless its check is turned off. The
' string indexer and CheckingExistingItem both scan the list from the start to find a name.
#Region "SolutionDimensions"
Public Class SolutionDimensions
    Inherits List(Of SolutionDimension)
    ''' <summary>
    ''' Returns the index of the new item, or of the earlier item with the same name; for example
    ''' with "Region" at index 2, adding "REGION" returns 2 and leaves Count unchanged.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As SolutionDimension) As Integer
        If Not Me.CheckingExistingItem(MyCategory.Name) Then
            Insert(Me.Count, MyCategory)
            Add = Me.Count - 1
        Else
            Add = IndexOf(Item(MyCategory.Name))
            Exit Function
        End If
    End Function
    Public Overloads Function Add(MyCategory As SolutionDimension, ByVal MyCheck As Boolean) As Integer
        If MyCheck Then
            If Not Me.CheckingExistingItem(MyCategory.Name) Then
                Insert(Me.Count, MyCategory)
                Add = Me.Count - 1
            Else
                Add = IndexOf(Item(MyCategory.Name))
                Exit Function
            End If
        Else
            ' With MyCheck False duplicates are appended, and the string indexer then only ever
            ' reaches the first of them.
            Insert(Me.Count, MyCategory)
            Add = Me.Count - 1
        End If
    End Function
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count <= 0 Then
            Return False
        End If
        For Each MyValue As SolutionDimension In Me
            If MyValue.Name.ToUpper.Equals(Key.ToUpper) Then
                Return True
            End If
        Next MyValue
        Return False
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionDimension
        Get
            If Me.Count <= 0 Then
                Return Nothing
            End If
            For Each MyValue As SolutionDimension In Me
                If MyValue.Name.ToUpper.Equals(Mykey.ToUpper) Then
                    Return MyValue
                End If
            Next
            Return Nothing
        End Get
    End Property
End Class
#End Region
