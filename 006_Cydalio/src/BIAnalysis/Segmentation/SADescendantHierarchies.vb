' Keeps a list of SADescendantHierarchy items with no two sharing a UniqueName. Add appends an
' item only when no stored item has that UniqueName; otherwise it hands back the item already
' stored. Both the duplicate check and the string-keyed default indexer scan the list from the
' front and compare UniqueName with case-sensitive String.Equals.
Imports Cydalio.Connectors.Olap
Namespace BIAnalysis.Segmentation
    Public Class SADescendantHierarchies
        Inherits List(Of SADescendantHierarchy)

        ''' <summary>
        ''' Callers should use the returned reference, because on a duplicate the argument is not
        ''' stored and the earlier item is returned instead.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As SADescendantHierarchy) As SADescendantHierarchy

            If Not Me.CheckingExistingItem(MyCategory) Then
                ' Inserting at Count appends, so the new item is at index Count - 1, which the
                ' next line reads back.
                Me.Insert(Me.Count, MyCategory)
                Return Me.Item(Me.Count - 1)
            Else
                ' A match was just found, so this lookup returns that stored item rather than
                ' Nothing.
                Return Me.Item(MyCategory.UniqueName)
            End If

        End Function

        ''' <summary>
        ''' Returns True at the first item whose UniqueName equals Key, and False when the list is
        ''' empty or nothing matches.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim Found As Boolean
            Dim i, MaxIndex As Integer
            If Me.Count > 0 Then
                MaxIndex = Me.Count - 1
                For i = 0 To MaxIndex
                    If Me.Item(i).UniqueName.Equals(Key) Then
                        Found = True
                        Exit For
                    End If
                Next
                Return Found
            Else
                Return False
            End If

        End Function

        Private Function CheckingExistingItem(ByVal MyCategory As SADescendantHierarchy) As Boolean
            Dim Found As Boolean, Index As Integer
            Dim i, MaxIndex As Integer
            Dim Item As SADescendantHierarchy

            If Me.Count > 0 Then
                MaxIndex = Me.Count - 1
                For i = 0 To MaxIndex
                    Item = Me.Item(i)
                    If Item.UniqueName.Equals(MyCategory.UniqueName) Then
                        Found = True
                        Exit For
                    End If
                Next

                If Found Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Returns the first item whose UniqueName equals Mykey, or Nothing when there is no match;
        ''' Me.Item(i) with an Integer index uses the inherited List indexer, not this property.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SADescendantHierarchy
            Get
                Dim i As Integer
                Dim CurrentItem As SADescendantHierarchy, Found As SADescendantHierarchy
                Dim MaxIndex As Integer, FoundItem As Boolean
                If Me.Count > 0 Then
                    MaxIndex = Me.Count - 1
                    For i = 0 To MaxIndex
                        CurrentItem = Me.Item(i)
                        If CurrentItem.UniqueName.Equals(Mykey) Then
                            Found = CurrentItem
                            FoundItem = True
                            Exit For
                        End If
                    Next
                    If FoundItem Then
                        Return Found
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If

            End Get
        End Property

    End Class
End Namespace
