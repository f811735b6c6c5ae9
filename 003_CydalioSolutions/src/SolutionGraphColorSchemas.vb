''' <summary>
''' Holds color schemas keyed by Name, compared case-insensitively through ToUpper. Both Add
''' overloads append at the end and return the new index, but with the name check on, a schema whose
''' name is already present is not appended and the existing index is returned. Item and
''' CheckingExistingItem scan the list in order, so the first matching name wins.
''' </summary>
Public Class SolutionGraphColorSchemas
    Inherits List(Of SolutionGraphColorSchema)

    Public Shadows Function Add(ByVal MyCategory As SolutionGraphColorSchema) As Integer
        If (Not CheckingExistingItem(MyCategory.Name)) Then
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        Else
            ' The index is that of the schema holding the name.
            Return Me.IndexOf(Me.Item(MyCategory.Name))
        End If
    End Function

    Public Shadows Function Add(ByVal MyCategory As SolutionGraphColorSchema, ByVal MyCheck As Boolean) As Integer
        If MyCheck Then
            ' With "Blue" at index 0, adding "BLUE" leaves the list unchanged and returns 0.
            If (Not CheckingExistingItem(MyCategory.Name)) Then
                Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            Else
                Return Me.IndexOf(Me.Item(MyCategory.Name))
            End If
        Else
            ' Passing False skips the name check, so names can repeat, and Item then finds only
            ' the first of them.
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End If
    End Function

    Public ReadOnly Property Item(ByVal Mykey As String) As SolutionGraphColorSchema
        Get
            Dim ReturnVar As SolutionGraphColorSchema

            If Me.Count > 0 Then
                For Each _SolutionGraphColorSchema As SolutionGraphColorSchema In Me
                    If _SolutionGraphColorSchema.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        ReturnVar = _SolutionGraphColorSchema
                        Exit For
                    End If
                Next
            End If

            ' Returns Nothing when no name matches, including on an empty list.
            Return ReturnVar
        End Get
    End Property

    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim ReturnValue As Boolean

        If Me.Count > 0 Then
            For Each _SolutionGraphColorSchema As SolutionGraphColorSchema In Me
                If _SolutionGraphColorSchema.Name.ToUpper.Equals(Key.ToUpper) Then
                    ReturnValue = True
                    Exit For
                End If
            Next
        End If

        Return ReturnValue
    End Function
End Class
