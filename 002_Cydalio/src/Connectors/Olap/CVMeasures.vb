' Holds Measure objects in insertion order and adds lookup by unique name on top of the generic
' list. Add appends and returns the new index. When asked to check, it instead returns the index
' of an item that already holds the same unique name and leaves the list unchanged. Uniqueness is
' checked by a linear scan with case-sensitive String.Equals, and the string indexer returns the
' first match or Nothing.
Imports System.Collections.Generic
Imports Cydalio.Connectors.Olap

Namespace Connectors.Olap

    Public Class CVMeasures
        Inherits List(Of Measure)

        ''' <summary>
        ''' Example: with items named A and B, adding another B with checking on returns 1 and keeps
        ''' two items; with checking off it appends and returns 2.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As Measure, ByVal MyCheckUniqueName As Boolean) As Integer
            With Me
                Dim mycollectioncount As Integer
                If MyCheckUniqueName Then
                    If Not .CheckingExistingItem(MyCategory) Then
                        ' Inserting at Count is an append, so the new item's index is Count - 1
                        ' afterwards.
                        MyBase.Insert(Me.Count, MyCategory)
                        mycollectioncount = Me.Count - 1
                    Else
                        ' The check just found a match, so the string indexer returns an item here
                        ' rather than Nothing, and IndexOf gives its position.
                        mycollectioncount = .IndexOf(.Item(MyCategory.UniqueName))
                    End If
                Else
                    MyBase.Insert(Me.Count, MyCategory)
                    mycollectioncount = Me.Count - 1
                End If
                Return mycollectioncount
            End With
        End Function


        ''' <summary>
        ''' Checks existing Category.
        ''' </summary>
        ''' <param name="Key">Key of the Category.</param>
        Private Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim mystart As Integer
            Dim mycurrent As Measure
            Dim myend As Integer
            With Me
                If .Count <= 0 Then
                    Return False
                End If
                myend = .Count - 1
                For mystart = 0 To myend
                    mycurrent = .Item(mystart)
                    ' Each stored item needs a non-null UniqueName, since Equals is called on it;
                    ' the comparison is ordinal and case-sensitive.
                    If mycurrent.UniqueName.Equals(Key) Then
                        Return True
                    End If
                Next
                Return False
            End With
        End Function


        ''' <summary>
        ''' Checks existing Category.
        ''' </summary>
        ''' <param name="MyCategory">Category object.</param>
        Private Function CheckingExistingItem(ByVal MyCategory As Measure) As Boolean
            Dim mystart As Integer
            Dim mycurrent As Measure
            Dim myend As Integer
            With Me
                If .Count <= 0 Then
                    Return False
                End If
                myend = .Count - 1
                For mystart = 0 To myend
                    mycurrent = .Item(mystart)
                    ' Same scan as the key overload, comparing against the given measure's
                    ' UniqueName.
                    If mycurrent.UniqueName.Equals(MyCategory.UniqueName) Then
                        Return True
                    End If
                Next
                Return False
            End With
        End Function

        ''' <summary>
        ''' Returns the first item whose UniqueName equals the key, or Nothing when none matches or
        ''' the list is empty.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Measure
            Get
                With Me

                    Dim i As Integer
                    Dim myCategory As Measure
                    Dim myvalue As Measure = Nothing

                    Dim myend As Integer

                    If .Count <= 0 Then
                        myvalue = Nothing
                    Else
                        myend = .Count - 1
                        For i = 0 To myend
                            ' An Integer argument selects the inherited positional indexer, not
                            ' this string overload.
                            myCategory = .Item(i)
                            If myCategory.UniqueName.Equals(Mykey) Then
                                myvalue = myCategory
                                Return myvalue
                            End If
                        Next
                        myvalue = Nothing
                    End If
                    Return myvalue
                End With
            End Get
        End Property

    End Class
End Namespace
