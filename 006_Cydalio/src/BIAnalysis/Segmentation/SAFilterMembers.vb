' Holds filter members in insertion order and rejects a second member with the same UniqueName
' when it is added through Add, handing back the member already stored instead. The duplicate test
' and the string-keyed default Item property both scan the list from the start and compare names
' with case-sensitive String.Equals.
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation
    Public Class SAFilterMembers
        Inherits List(Of SAFilterMember)

        Public Sub New()

        End Sub


#Region "Add Object SA Level"


        ''' <summary>
        ''' On a duplicate the caller's object is not stored; the stored member with that name comes
        ''' back, so callers should use the returned reference rather than the one they passed in.
        ''' </summary>
        Public Shadows Function Add(MyCategory As SAFilterMember) As SAFilterMember
            Dim myFilterMember As SAFilterMember
            Dim Exists As Boolean

            Exists = Me.CheckingExistingItem(MyCategory)

            If Exists = False Then

                ' Same as the base Add here, since inserting at Count places the member at the
                ' end.
                MyBase.Insert(Me.Count, MyCategory)
                myFilterMember = Me(Me.Count - 1)

            Else
                'Duplicate
                myFilterMember = Me(MyCategory.UniqueName)

            End If

            Return myFilterMember


        End Function


#End Region


        Private Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim ExistingItem As Boolean

            Dim found As SAFilterMember
            Dim i As Integer

            If Me.Count <= 0 Then
                ExistingItem = False
                Exit Function
            End If

            For i = 0 To Me.Count - 1
                found = Me(i)

                If found.UniqueName.Equals(Key) = True Then
                    ExistingItem = True
                    Exit For
                End If


            Next

            Return ExistingItem

        End Function

        Private Function CheckingExistingItem(ByVal MyCategory As SAFilterMember) As Boolean

            Dim ExistingItem As Boolean
            Dim c As SAFilterMember
            Dim i As Integer


            ' On an empty list this loop does not run and the result keeps its default of False,
            ' so the first member is always appended.
            For i = 0 To Me.Count - 1
                c = Me(i)

                ' Names that differ only in case are treated as distinct members.
                If c.UniqueName.Equals(MyCategory.UniqueName) = True Then
                    ExistingItem = True
                    Exit For
                End If

            Next

            'if we can't find any similar object then return OK
            If Me.Count <= 0 Then
                ExistingItem = False
            End If

            Return ExistingItem

        End Function


#Region "Default Item properties"
        'need to implement Key of the Collection
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SAFilterMember

            Get

                Dim myItem As SAFilterMember
                Dim myCategory As SAFilterMember

                Dim i As Integer

                Dim ExistingItem As Boolean


                If Me.Count <= 0 Then
                    Return Nothing
                End If


                ' The integer index inside the loop uses the base List indexer, not this string
                ' overload.
                For i = 0 To Me.Count - 1
                    myCategory = Me(i)

                    ExistingItem = myCategory.UniqueName.Equals(Mykey)

                    If ExistingItem = True Then
                        myItem = myCategory
                        Exit For
                    End If


                Next

                ' A key with no match yields Nothing instead of an exception, so callers must test
                ' the result.
                If ExistingItem = False Then
                    'not found (monodimensional)
                    Return Nothing

                Else
                    Return myCategory

                End If

            End Get


        End Property


#End Region


    End Class
End Namespace
