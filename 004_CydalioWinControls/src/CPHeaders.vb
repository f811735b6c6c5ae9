''' <summary>
''' Keeps an ordered list of CPHeader items and raises a paired event before and after each insert,
''' remove and clear, driven by the CollectionBase hooks below. Add goes through Insert, so adding
''' and inserting both raise Inserting then Inserted.
''' </summary>
Public Class CPHeaders
    Inherits CollectionBase

    Public Event Cleared As SuperHeaderCollectionClear
    Public Event Clearing As SuperHeaderCollectionClear
    Public Event Inserting As SuperHeaderCollectionChange
    Public Event Inserted As SuperHeaderCollectionChange
    Public Event Removing As SuperHeaderCollectionChange
    Public Event Removed As SuperHeaderCollectionChange

    Sub New()
    End Sub

    Public Function Add(ByVal MyHeader As CPHeader) As Integer
        Me.Insert(Me.List.Count, MyHeader)
        ' The new item sits at the old count, so on an empty list it lands at 0 and 0 is returned.
        Return Me.List.Count - 1
    End Function

    Public Sub Insert(ByVal Index As Integer, ByVal MyHeader As CPHeader)
        Me.List.Insert(Index, MyHeader)
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CPHeader
        Get
            Return CType(Me.List.Item(Index), CPHeader)
        End Get
    End Property

    Public Sub Remove(ByVal MyHeader As CPHeader)
        Me.List.Remove(MyHeader)
    End Sub

    Public Function Contains(ByVal MyHeader As CPHeader) As Boolean
        Return Me.List.Contains(MyHeader)
    End Function

    Public Function IndexOf(ByVal MyHeader As CPHeader) As Integer
        Return Me.List.IndexOf(MyHeader)
    End Function

    Protected Overrides Sub OnClear()
        ' Clear raises only Clearing and Cleared, not Removing or Removed for each header.
        RaiseEvent Clearing()
    End Sub

    Protected Overrides Sub OnClearComplete()
        RaiseEvent Cleared()
    End Sub

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        ' Runs before the header enters the list, so an exception from a handler stops the insert.
        RaiseEvent Inserting(index, CType(value, CPHeader))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Inserted(index, CType(value, CPHeader))
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
        ' Runs while the header is still in the list at this index.
        RaiseEvent Removing(index, CType(value, CPHeader))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Removed(index, CType(value, CPHeader))
    End Sub
End Class
