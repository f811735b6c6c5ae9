' Two lists hold rank-stability members and time members, and find items by UniqueName with a
' linear scan using ordinal, case-sensitive String.Equals. When its check flag is set, Add asks
' the member-based CheckingExistingItem whether any stored item has the same name. It then either
' appends the new member or returns the stored one through the string-keyed default Item property.
' The two classes repeat the same logic for their own element types.
Namespace BIAnalysis.RankStability
    Public Class RSMembers
        Inherits List(Of IRSMember)

        ''' <summary>
        ''' With the check on, a duplicate name returns the stored member and drops the argument.
        ''' For example, a list holding A and B that gets another B keeps Count at 2 and returns the
        ''' first B, while adding C appends it at index 2 and returns it. With the check off,
        ''' duplicates are appended.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As IRSMember, ByVal MyCheckUniqueName As Boolean) As IRSMember
            If MyCheckUniqueName Then
                ' Existed is True when no stored item has this name, so this branch appends.
                Dim Existed As Boolean = Not CheckingExistingItem(MyCategory)
                If Existed Then
                    ' Inserting at Me.Count puts the member at the end, so Me.Count - 1 indexes
                    ' it.
                    Me.Insert(Me.Count, MyCategory)
                    Return Me(Me.Count - 1)
                Else
                    Return Me.Item(MyCategory.UniqueName)
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
            End If
            Return Me(Me.Count - 1)
        End Function

        ''' <summary>
        ''' boo keeps the result of the last comparison, so a full loop with no match leaves it
        ''' False; an empty list sets it explicitly.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim i As Integer
            Dim ima As IRSMember
            Dim boo As Boolean

            If Me.Count > 0 Then
                For i = 0 To Me.Count - 1
                    ima = Me.Item(i)
                    ' A stored member whose UniqueName is Nothing throws here, and likewise in
                    ' every other scan in this class.
                    boo = ima.UniqueName.Equals(Key)
                    If boo Then
                        GoTo alls
                    End If
                Next
            Else
                boo = False
                GoTo alls
            End If
alls:
            CheckingExistingItem = boo
        End Function

        ''' <summary>
        ''' Returns True at the first name match. If the loop ends with no match, the function falls
        ''' through and returns Boolean's default, False.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal MyCategory As IRSMember) As Boolean
            Dim i As Integer
            Dim ima As IRSMember
            Dim boo As Boolean

            If Me.Count > 0 Then
                For i = 0 To Me.Count - 1
                    ima = Me.Item(i)
                    boo = ima.UniqueName.Equals(MyCategory.UniqueName)
                    If boo Then
                        Return True
                    End If
                Next
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Overloads the integer indexer with a string key and returns the first member whose
        ''' UniqueName matches, or Nothing when none does. Integer calls such as Me(Me.Count - 1)
        ''' still reach the base List indexer.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As IRSMember
            Get
                Dim i As Integer
                Dim ima As IRSMember
                Dim boo As Boolean
                If Me.Count > 0 Then
                    For i = 0 To Count - 1
                        ima = MyBase.Item(i)
                        boo = ima.UniqueName.Equals(Mykey)
                        If boo Then
                            Return ima
                        End If
                    Next
                End If
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Same rules as RSMembers, applied to IRSTimeMember elements.
    ''' </summary>
    Public Class RSTimeMembers
        Inherits List(Of IRSTimeMember)


        Public Overloads Function Add(ByVal MyCategory As IRSTimeMember, ByVal MyCheckUniqueName As Boolean) As IRSTimeMember
            If MyCheckUniqueName Then
                ' As in RSMembers, True here means the name is absent.
                Dim Existed As Boolean = Not CheckingExistingItem(MyCategory)
                If Existed Then
                    Me.Insert(Me.Count, MyCategory)
                    Return Me(Me.Count - 1)
                Else
                    Return Me.Item(MyCategory.UniqueName)
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
            End If
            Return Me(Me.Count - 1)
        End Function

        Private Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim i As Integer
            Dim ima As IRSTimeMember
            Dim boo As Boolean

            If Me.Count > 0 Then
                For i = 0 To Me.Count - 1
                    ima = Me.Item(i)
                    boo = ima.UniqueName.Equals(Key)
                    If boo Then
                        GoTo alls
                    End If
                Next
            Else
                boo = False
                GoTo alls
            End If
alls:
            CheckingExistingItem = boo
        End Function

        ''' <summary>
        ''' Falls through to the default False when no stored name matches.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal MyCategory As IRSTimeMember) As Boolean
            Dim i As Integer
            Dim ima As IRSTimeMember
            Dim boo As Boolean

            If Me.Count > 0 Then
                For i = 0 To Me.Count - 1
                    ima = Me.Item(i)
                    boo = ima.UniqueName.Equals(MyCategory.UniqueName)
                    If boo Then
                        Return True
                    End If
                Next
            Else
                Return False
            End If
        End Function


        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As IRSTimeMember
            Get
                Dim i As Integer
                Dim ima As IRSTimeMember
                Dim boo As Boolean

                If Me.Count > 0 Then
                    For i = 0 To Count - 1
                        ima = MyBase.Item(i)
                        boo = ima.UniqueName.Equals(Mykey)
                        If boo Then
                            Return ima
                        End If
                    Next
                Else
                    ' An empty list returns Nothing here. A non-empty list with no match reaches
                    ' the end of Get, which also yields Nothing.
                    Return Nothing
                End If
            End Get
        End Property

    End Class

End Namespace
