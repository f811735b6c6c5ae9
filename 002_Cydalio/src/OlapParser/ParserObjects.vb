' A list of ParserObject items whose methods build new lists from the results of each item's
' Clone, filtered by hierarchy unique name or by item ID. Every overload except the parameterless
' Clone drops items that have no ParserHierarchy. Clone(String) and Isolate are complements over
' one hierarchy name, and Clone(CVStrings) keeps several named hierarchies. Clone(ParserObject)
' and Clone(ParserObjects) pass other hierarchies through but narrow the source's hierarchy to
' matching IDs, the latter using the IsItemPresent default property.
Namespace OlapParser
Partial Public Class ParserObjects
    Inherits List(Of Cydalio.OlapParser.ParserObject)

    ''' <summary>
    ''' Keeps each item whose hierarchy unique name differs from MyUniqueName, using case-sensitive
    ''' String.Equals.
    ''' </summary>
    Public Overloads Function Clone(ByVal MyUniqueName As String) As ParserObjects
        Dim myList As New ParserObjects
        Dim myObject As Cydalio.OlapParser.ParserObject
        Dim ok As Boolean

        With Me

            For Each myObject In Me
                If myObject.ParserHierarchy Is Nothing Then
                    ok = False
                ElseIf myObject.ParserHierarchy.UniqueName.Equals(MyUniqueName) Then
                    ok = False
                Else
                    ok = True
                End If

                If ok Then
                    myList.Add(myObject.Clone())
                End If
            Next

        End With
        Return myList

    End Function

    ''' <summary>
    ''' Output follows the order of MyHierarchies, then list order: names "B","A" put every B item
    ''' before any A item, and a name listed twice adds its items twice.
    ''' </summary>
    Public Overloads Function Clone(ByVal MyHierarchies As Cydalio.Common.Strings.CVStrings) As ParserObjects
        Dim myList As New ParserObjects
        Dim myObject As Cydalio.OlapParser.ParserObject
        Dim myString As String
        Dim ok As Boolean

        With Me

            For Each myString In MyHierarchies
                For Each myObject In Me
                    If myObject.ParserHierarchy Is Nothing Then
                        ok = False
                    ElseIf myObject.ParserHierarchy.UniqueName.Equals(myString) Then
                        ok = True
                    Else
                        ok = False
                    End If

                    If ok Then
                        myList.Add(myObject.Clone())
                    End If
                Next
            Next

        End With
        Return myList

    End Function

    ''' <summary>
    ''' The only overload that also copies items with no hierarchy.
    ''' </summary>
    Public Overloads Function Clone() As ParserObjects
        Dim myList As New ParserObjects
        Dim myObject As Cydalio.OlapParser.ParserObject

        With Me

            For Each myObject In Me
                myList.Add(myObject.Clone())
            Next

        End With
        Return myList

    End Function

    ''' <summary>
    ''' Keeps only items in the MyUniqueName hierarchy, so together with Clone(String) it splits the
    ''' hierarchied items between the two results.
    ''' </summary>
    Public Function Isolate(ByVal MyUniqueName As String) As ParserObjects
        Dim myList As New ParserObjects
        Dim myObject As Cydalio.OlapParser.ParserObject
        Dim ok As Boolean

        With Me

            For Each myObject In Me
                If myObject.ParserHierarchy Is Nothing Then
                    ok = False
                ElseIf myObject.ParserHierarchy.UniqueName.Equals(MyUniqueName) Then
                    ok = True
                Else
                    ok = False
                End If

                If ok Then
                    myList.Add(myObject.Clone())
                End If
            Next

        End With
        Return myList

    End Function

    ''' <summary>
    ''' Items in other hierarchies pass through, but within MySource's hierarchy only the item whose
    ''' ID equals MySource.ID survives. MySource.ParserHierarchy must not be Nothing, since it is
    ''' read for every hierarchied item.
    ''' </summary>
    Public Overloads Function Clone(ByVal MySource As Cydalio.OlapParser.ParserObject) As ParserObjects
        Dim myList As New ParserObjects
        Dim myObject As Cydalio.OlapParser.ParserObject
        Dim hasHierarchy, sameHierarchy, sameItem As Boolean

        With Me

            For Each myObject In Me
                hasHierarchy = Not (myObject.ParserHierarchy Is Nothing)

                If hasHierarchy Then
                    sameHierarchy = myObject.ParserHierarchy.UniqueName.Equals(MySource.ParserHierarchy.UniqueName)

                    If sameHierarchy Then
                        sameItem = myObject.ID.Equals(MySource.ID)
                        If sameItem Then
                            myList.Add(myObject.Clone())
                        End If
                    Else
                        myList.Add(myObject.Clone())
                    End If
                End If
            Next

        End With
        Return myList

    End Function

    Public Overloads Function Clone(ByVal MySource As Cydalio.OlapParser.ParserObjects) As ParserObjects
        Dim myList As New ParserObjects
        Dim myObject As Cydalio.OlapParser.ParserObject
        Dim hasHierarchy, sameHierarchy, isPresent As Boolean

        With Me

            For Each myObject In Me
                hasHierarchy = Not (myObject.ParserHierarchy Is Nothing)

                If hasHierarchy Then
                    ' The hierarchy to narrow is taken from MySource's first item alone, so
                    ' MySource must be non-empty and its first item needs a hierarchy.
                    sameHierarchy = myObject.ParserHierarchy.UniqueName.Equals(MySource.Item(0).ParserHierarchy.UniqueName)

                    If sameHierarchy Then
                        ' Survival is decided by ID across all of MySource through a linear scan,
                        ' so the cost grows with the product of both list sizes.
                        isPresent = MySource.IsItemPresent(myObject.ID)
                        If isPresent Then
                            myList.Add(myObject.Clone())
                        End If
                    Else
                        myList.Add(myObject.Clone())
                    End If
                End If
            Next

        End With
        Return myList

    End Function

    ''' <summary>
    ''' Default property, so list("x") yields whether any item has ID "x" rather than an item. It
    ''' stops at the first match, and an empty list gives False.
    ''' </summary>
    Default Public ReadOnly Property IsItemPresent(ByVal Mykey As String) As Boolean
        Get
            If Me.Count <= 0 Then
                Return False

            Else
                Dim myObject As Cydalio.OlapParser.ParserObject
                Dim found As Boolean

                For Each myObject In Me
                    found = myObject.ID.Equals(Mykey)
                    If found Then
                        Return True
                    End If
                Next

                Return False
            End If
        End Get
    End Property

End Class
End Namespace
