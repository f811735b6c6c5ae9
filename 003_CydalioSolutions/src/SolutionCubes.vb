''' <summary>
''' A list of SolutionCube objects looked up by name, where names are compared without regard to
''' case by upper-casing both sides. The Add overloads shadow List.Add and return an index rather
''' than nothing. They call CheckingExistingItem to decide whether to append, and use the string
''' Item indexer with IndexOf to find the position of a cube that is already present.
''' </summary>
Public Class SolutionCubes
    Inherits List(Of SolutionCube)

    Public Shadows Function Add(ByVal MyCategory As SolutionCube) As Integer
        Dim intKey As Integer = -1

        If Not Me.CheckingExistingItem(MyCategory.Name) Then
            ' Inserting at Count appends to the end, so after the insert the new cube's index is
            ' Count - 1.
            Me.Insert(Me.Count, MyCategory)
            intKey = Me.Count - 1
        Else
            ' A duplicate name is not added; the index of the cube that holds that name is returned.
            intKey = Me.IndexOf(Me.Item(MyCategory.Name))
        End If

        Return intKey
    End Function

    ''' <summary>
    ''' When MyCheck is False the name check is skipped, so a duplicate name can be appended, and
    ''' later lookups by name find only the first one.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As SolutionCube, ByVal MyCheck As Boolean) As Integer
        Dim intKey As Integer = -1
        Dim blnExists As Boolean

        If MyCheck Then
            ' Despite its name, blnExists is True when the name is not yet in the list.
            blnExists = Not Me.CheckingExistingItem(MyCategory.Name)
            If blnExists Then
                Me.Insert(Me.Count, MyCategory)
                intKey = Me.Count - 1
            Else
                intKey = Me.IndexOf(Me.Item(MyCategory.Name))
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
            intKey = Me.Count - 1
        End If

        Return intKey
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim any As Boolean = False
        Dim SolutionCubeItem As SolutionCube
        Dim SolutionCubeBoolean As Boolean

        SolutionCubeBoolean = Me.Count <= 0
        If SolutionCubeBoolean Then
            Return False
        End If

        For Each SolutionCubeItem In Me
            ' For example, "Sales" matches "SALES" because both sides become "SALES".
            If SolutionCubeItem.Name.ToUpper = Key.ToUpper Then
                any = True
                Return any
            End If
        Next

        any = False

        Return any
    End Function

    Default Public Overloads ReadOnly Property [Item](ByVal Mykey As String) As SolutionCube
        Get
            Dim SolutionCubeItem As SolutionCube
            Dim SolutionCubeBoolean As Boolean

            SolutionCubeBoolean = Me.Count <= 0
            If SolutionCubeBoolean Then
                Return Nothing
            End If

            For Each SolutionCubeItem In Me
                If SolutionCubeItem.Name.ToUpper = Mykey.ToUpper Then
                    Return SolutionCubeItem
                End If
            Next

            ' Returns Nothing when no name matches, as it does for an empty list.
            Return Nothing
        End Get
    End Property

End Class
