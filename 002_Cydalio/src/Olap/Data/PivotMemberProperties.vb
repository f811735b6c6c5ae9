' Keeps a list of PivotMemberProperty items that also works as a keyed collection on UniqueName,
' where keys are matched without regard to case by upper-casing both sides. Add asks
' CheckingExistingItem before appending, and the string indexer returns the first item whose
' UniqueName matches, or Nothing.
Imports Cydalio.Olap.Data.Parameter

Namespace Olap.Data

    Public Class PivotMemberProperties

        Inherits List(Of PivotMemberProperty)

        ''' <summary>
        ''' A key already present, ignoring case, leaves the list unchanged, and the position
        ''' returned is that of the listed item with that key.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As PivotMemberProperty) As Integer
            Dim MyCheck As Boolean
            MyCheck = Not Me.CheckingExistingItem(MyCategory.UniqueName)
            If MyCheck Then
                ' Inserting at Count appends, so after the insert Count - 1 is the new item's
                ' index.
                Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            Else
                ' CheckingExistingItem has just found a match, so the indexer returns that item
                ' and IndexOf gives its position.
                Return Me.IndexOf(Me.Item(MyCategory.UniqueName))
            End If
        End Function

        ''' <summary>
        ''' Overridable, so a subclass that changes how keys match also changes the duplicate test
        ''' in Add.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim MyPivotMemberProperty As PivotMemberProperty
            If Me.Count <= 0 Then Return False
            For Each MyPivotMemberProperty In Me
                If MyPivotMemberProperty.UniqueName.ToUpper.Equals(Key.ToUpper) Then Return True
            Next
            Return False
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotMemberProperty
            Get
                Dim MyList As PivotMemberProperty
                Dim MyCheck As Boolean

                ' A key with no matching item gives Nothing, the same as an empty list.
                If Me.Count <= 0 Then Return Nothing
                For Each MyList In Me
                    MyCheck = MyList.UniqueName.ToUpper.Equals(Mykey.ToUpper)
                    If MyCheck Then Return MyList
                Next
                Return Nothing
            End Get
        End Property

    End Class
End Namespace
