' Holds color schemas looked up by ItemName without regard to case, since both sides are
' upper-cased; Add appends only unmatched names, and the string indexer returns the first match or
' Nothing.
Namespace Graph
Public Class PivotGraphColorSchemas
    Inherits List(Of PivotGraphColorSchema)

    ''' <summary>
    ''' Returns the index now holding the name: Count - 1 after appending, or the existing entry's
    ''' index, leaving the passed schema unadded. Being Shadows, calls through a base List reference
    ''' skip this check.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As PivotGraphColorSchema) As Integer
        If CheckingExistingItem(MyCategory.ItemName) = False Then
            Insert(Count, MyCategory)
            Return Count - 1
        Else
            Return IndexOf(Me(MyCategory.ItemName))
        End If
    End Function

    Private Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim MyCategory As PivotGraphColorSchema
        Dim ExistingAlready As Boolean = False

        If Count > 0 Then
            For Each MyCategory In Me
                ' Stops at the first match, so "Sales" finds an existing "SALES".
                If MyCategory.ItemName.ToUpper.Equals(Key.ToUpper) Then
                    ExistingAlready = True
                    Exit For
                End If
            Next
        End If
        Return ExistingAlready
    End Function

    Default Public Overloads ReadOnly Property [Item](ByVal MyKey As String) As PivotGraphColorSchema
        Get
            Dim MyCategory As PivotGraphColorSchema
            Dim TheCategory As PivotGraphColorSchema = Nothing

            If Count > 0 Then
                For Each MyCategory In Me
                    If MyCategory.ItemName.ToUpper.Equals(MyKey.ToUpper) Then
                        TheCategory = MyCategory
                        Exit For
                    End If
                Next
                Return TheCategory
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
End Namespace
