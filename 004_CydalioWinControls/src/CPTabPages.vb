Public Class CPTabPages
    Inherits System.Collections.CollectionBase

#Region " Events "

    Public Event Cleared As CollectionClear
    Public Event Clearing As CollectionClear

    Public Event Inserting As CollectionChange
    Public Event Inserted As CollectionChange

    Public Event Removing As CollectionChange
    Public Event Removed As CollectionChange

#End Region

#Region " Variables "

    Private mvarOwner As CPTabBase

#End Region

#Region " Constructors "

    Sub New(ByVal MyOwner As CPTabBase)

        MyBase.New()

        mvarOwner = MyOwner

    End Sub

#End Region

#Region " Methods "

    Public Function Add(ByVal MyPanel As CPTabPage) As Integer

        ' Inserts an object in the collection list.

        Call Insert(List.Count, MyPanel)
        ' Returns the appended page's index: with three pages, the page goes in at 3 and 3 is
        ' returned.
        Return (List.Count - 1)

    End Function

    ''' <summary>
    ''' Adds a page under the given tab text (011 DistributionExplorer).
    ''' </summary>
    Public Function Add(ByVal MyPanel As CPTabPage, ByVal MyText As String) As Integer
        MyPanel.Text = MyText
        Return Add(MyPanel)
    End Function

    Public Sub Insert(ByVal Index As Integer, ByVal MyPanel As CPTabPage)

        ' Inserts an object in the collection list.
        List.Insert(Index, MyPanel)

        ' Owner is assigned only after List.Insert, so Inserting and Inserted handlers see the
        ' page before its Owner changes. With no owner, the page is stored but its Owner is
        ' left as is.
        Dim bExists As Boolean = (Not mvarOwner Is Nothing)

        If Not bExists Then Exit Sub

        MyPanel.Owner = mvarOwner

    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CPTabPage
        Get
            ' Gets the object at specified index in the collection list.
            Return DirectCast(List(Index), CPTabPage)
        End Get
    End Property

    ''' <summary>
    ''' Removed pages keep their Owner. A page not in the list raises ArgumentException.
    ''' </summary>
    Public Sub Remove(ByVal MyPanel As CPTabPage)

        ' Removes an object from the collection list.
        List.Remove(MyPanel)

    End Sub

    Public Function Contains(ByVal MyPanel As CPTabPage) As Boolean

        ' Determines whether the collection list contains the specified object.
        Return List.Contains(MyPanel)

    End Function

    Public Function IndexOf(ByVal MyPanel As CPTabPage) As Integer

        ' Gets the index of the specified object in the collection list.
        Return List.IndexOf(MyPanel)

    End Function

    ''' <summary>
    ''' Clear raises only Clearing and Cleared, never Removing or Removed for each page.
    ''' </summary>
    Protected Overrides Sub OnClear()
        RaiseEvent Clearing()
    End Sub

    Protected Overrides Sub OnClearComplete()
        RaiseEvent Cleared()
    End Sub

    ''' <summary>
    ''' An exception thrown by an Inserting handler stops the page from being added.
    ''' </summary>
    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Inserting(index, DirectCast(value, CPTabPage))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Inserted(index, DirectCast(value, CPTabPage))
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Removing(index, DirectCast(value, CPTabPage))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Removed(index, DirectCast(value, CPTabPage))
    End Sub

#End Region

#Region " Delegates "

    Public Delegate Sub CollectionClear()
    Public Delegate Sub CollectionChange(ByVal MyIndex As Integer, ByVal MyValue As CPTabPage)

#End Region

End Class
