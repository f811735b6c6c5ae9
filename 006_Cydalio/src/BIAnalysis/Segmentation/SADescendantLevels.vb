' Keeps an ordered list of descendant levels for the segmentation level given to the constructor,
' holding each UniqueName at most once when items come in through Add. Add asks
' CheckingExistingItem whether the name is already stored, appends the item if not, and otherwise
' returns the stored entry found through the string-keyed default Item property.
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation
    Public Class SADescendantLevels
        Inherits List(Of SADescendantLevel)

        Dim mvarSALevel As SegmentationLevel


        Public Sub New(ByRef MySALevel As SegmentationLevel)

            Me.mvarSALevel = MySALevel

        End Sub


#Region "Add Object SA Level"


        ''' <summary>
        ''' Because Add is Shadows, a call through a List(Of SADescendantLevel) reference reaches
        ''' the base Add and skips the duplicate check; Insert and the integer indexer setter skip
        ''' it too. On a duplicate the argument is dropped: with stored names "A" and "B", adding
        ''' another "B" leaves Count at 2 and returns the stored "B".
        ''' </summary>
        Public Shadows Function Add(MyCategory As SADescendantLevel) As SADescendantLevel
            Dim myFilterMember As SADescendantLevel
            Dim Exists As Boolean

            Exists = Me.CheckingExistingItem(MyCategory)

            If Exists = False Then

                ' Inserting at Count appends, so the new item is the last element, which the next
                ' line reads back.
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

            Dim found As SADescendantLevel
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

        Private Function CheckingExistingItem(ByVal MyCategory As SADescendantLevel) As Boolean

            Dim ExistingItem As Boolean
            Dim c As SADescendantLevel
            Dim i As Integer


            For i = 0 To Me.Count - 1
                c = Me(i)

                ' String.Equals is ordinal and case-sensitive, so "Sales" and "sales" count as
                ' different items.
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
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SADescendantLevel

            Get

                Dim myItem As SADescendantLevel
                Dim myCategory As SADescendantLevel

                Dim i As Integer

                Dim ExistingItem As Boolean


                If Me.Count <= 0 Then
                    Return Nothing
                End If


                ' Linear scan; Exit For leaves myCategory on the match, which the Else branch
                ' returns.
                For i = 0 To Me.Count - 1
                    myCategory = Me(i)

                    ExistingItem = myCategory.UniqueName.Equals(Mykey)

                    If ExistingItem = True Then
                        myItem = myCategory
                        Exit For
                    End If


                Next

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
