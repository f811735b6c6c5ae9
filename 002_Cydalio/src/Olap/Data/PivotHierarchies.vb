' Holds a list of PivotHierarchy items that can turn away duplicates by hierarchy unique name,
' compared without regard to case. Both Add overloads append at the end and return the new index,
' or, when checking is on and the name is already present, return the index of the item that the
' string-keyed Item property finds. CheckingExistingItem and Item scan in list order and stop at
' the first match. Clone builds a new list from each item's Clone.
Imports Cydalio.Connectors.Olap

Namespace Olap.Data
    Public Class PivotHierarchies
        Inherits List(Of PivotHierarchy)

        ''' <summary>
        ''' Always checks for duplicates, so adding "[Date].[Year]" to a list holding
        ''' "[date].[year]" at position 2 inserts nothing and returns 2.
        ''' </summary>
        Public Function Add(ByVal MyCategory As PivotHierarchy) As Integer
            Dim MyIndex As Integer
            Dim Found As Boolean
            Found = Not Me.CheckingExistingItem(MyCategory.Hierarchy.UniqueName)
            If Found Then
                Me.Insert(Me.Count, MyCategory)
                MyIndex = Me.Count() - 1
            Else
                ' Returns the index of the first listed hierarchy with this unique name.
                MyIndex = Me.IndexOf(Me.Item(MyCategory.Hierarchy.UniqueName))
            End If
            Return MyIndex
        End Function

        ''' <summary>
        ''' With MyCheck False the item is appended even if its unique name is already listed, so
        ''' the list can then hold duplicates.
        ''' </summary>
        Public Function Add(ByVal MyCategory As PivotHierarchy, ByVal MyCheck As Boolean) As Integer
            Dim MyIndex As Integer
            Dim Found As Boolean
            Dim MyFound As Boolean
            Found = MyCheck
            If Found Then
                MyFound = Not Me.CheckingExistingItem(MyCategory.Hierarchy.UniqueName)
                If MyFound Then
                    Me.Insert(Me.Count, MyCategory)
                    MyIndex = Me.Count() - 1
                Else
                    MyIndex = Me.IndexOf(Me.Item(MyCategory.Hierarchy.UniqueName))
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                MyIndex = Me.Count() - 1
            End If
            Return MyIndex
        End Function

        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim MyResult As Boolean
            Dim mykbase As PivotHierarchy
            Dim element As PivotHierarchy
            Dim first As Boolean
            ' An empty list gives False at once; otherwise MyResult keeps its default False unless
            ' a match is found.
            first = (Me.Count() <= 0)
            If first Then
                MyResult = False
            Else
                For Each element In Me
                    mykbase = element
                    ' Upper-casing both sides makes the match case-insensitive; a Nothing Key
                    ' throws here.
                    If mykbase.Hierarchy.UniqueName.ToUpper().Equals(Key.ToUpper()) Then
                        MyResult = True
                        Exit For
                    End If
                Next
            End If
            Return MyResult
        End Function

        ''' <summary>
        ''' Adds a string key beside the inherited integer indexer and returns Nothing when the list
        ''' is empty or no name matches.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotHierarchy
            Get
                Dim mykbase As PivotHierarchy = Nothing
                Dim element As PivotHierarchy
                Dim first As Boolean
                first = (Me.Count() <= 0)
                If first Then
                    mykbase = Nothing
                Else
                    For Each element In Me
                        If element.Hierarchy.UniqueName.ToUpper().Equals(Mykey.ToUpper()) Then
                            mykbase = element
                            Exit For
                        End If
                    Next
                End If
                Return mykbase
            End Get
        End Property

        Public Function Clone() As PivotHierarchies
            Dim FType As PivotHierarchy
            Dim myType As PivotHierarchies
            myType = New PivotHierarchies
            For Each FType In Me
                ' Goes through Add without the duplicate check, so the copy keeps every item
                ' in the same order, duplicates included.
                myType.Add(FType.Clone, False)
            Next
            Clone = myType
        End Function
    End Class
End Namespace
