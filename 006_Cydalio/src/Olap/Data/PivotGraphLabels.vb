Namespace Olap.Data
Public Class PivotGraphLabels
    Inherits List(Of PivotGraphLabel)

    ''' <summary>
    ''' Appends only when no entry has the same key (compared without case) and the same Index.
    ''' Returns the new position; otherwise returns the position of the existing matching entry.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As PivotGraphLabel) As Integer

        Dim Index As Integer = FindIndex(Function(c) c.Key.ToUpper.Equals(MyCategory.Key.ToUpper) AndAlso c.Index = MyCategory.Index)

        If Index < 0 Then
            Insert(Count, MyCategory)
            Index = Count - 1
        End If

        Return Index
    End Function
    ''' <summary>
    ''' Matches on key alone, ignoring case and Index, so the first same-key label wins. Returns
    ''' Nothing when none match.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal MyKey As String) As PivotGraphLabel
        Get
            Dim Cancel As Boolean
            Dim MyCategory As PivotGraphLabel

            Cancel = Count <= 0
            If (Cancel) Then
                Return Nothing
            End If

            For Each MyCategory In Me
                Cancel = MyCategory.Key.ToUpper.Equals(MyKey.ToUpper)
                If (Cancel) Then
                    Return MyCategory
                End If
            Next

            Return Nothing
        End Get
    End Property

End Class
End Namespace
