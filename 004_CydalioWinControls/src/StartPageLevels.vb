''' <summary>
''' Holds an ordered list of StartPageLevel items tied to the StartPage passed to the constructor.
''' Add, Insert, Remove and Clear all work through the base List, whose hooks raise the matching
''' events. The Inserting, Removing and Clearing events fire before the list changes, and the
''' Inserted, Removed and Cleared events fire after it.
''' </summary>
Public Class StartPageLevels
    Inherits CollectionBase

    ''' <summary>
    ''' Set once in the constructor and returned by ControlPanel.
    ''' </summary>
    Private mvarStartPage As StartPage

    Public Event Cleared As LevelCollectionClear
    Public Event Clearing As LevelCollectionClear
    Public Event Inserting As LevelCollectionChange
    Public Event Inserted As LevelCollectionChange
    Public Event Removing As LevelCollectionChange
    Public Event Removed As LevelCollectionChange

    Public Sub New(MyStartPage As StartPage)
        MyBase.New()
        mvarStartPage = MyStartPage
    End Sub
    Public Function Add(MyNode As StartPageLevel) As Integer

        'return the new items index in the collection
        Insert(Me.List.Count, MyNode)
        ' Insert appended at the old Count, so Count - 1 is the new index: with 3 items the level
        ' lands at index 3 and 3 is returned.
        Add = Me.List.Count - 1


    End Function
    Public Sub Insert(Index As Integer, MyNode As StartPageLevel)
        ' Going through List runs OnInsert and OnInsertComplete, so Add also raises both insert
        ' events.
        List.Insert(Index, MyNode)
    End Sub
    Default Public ReadOnly Property Item(ByVal Index As Integer) As StartPageLevel

        Get
            Item = List.Item(Index)
        End Get

    End Property

    Public Sub Remove(MyNode As StartPageLevel)
        ' Runs OnRemove and OnRemoveComplete with the index the level held.
        List.Remove(MyNode)
    End Sub
    Public Function Contains(MyNode As StartPageLevel) As Boolean
        Return List.Contains(MyNode)
    End Function
    Public Function IndexOf(MyNode As StartPageLevel) As Integer
        Return List.IndexOf(MyNode)
    End Function

    Protected Overrides Sub OnClear()
        Dim MYClear As LevelCollectionClear
        Dim runit As Boolean

        ' The delegate is copied to a local, so the one tested for Nothing is the one invoked.
        MYClear = ClearingEvent
        runit = (MYClear IsNot Nothing)

        If runit = True Then
            MYClear()
        End If

    End Sub
    Protected Overrides Sub OnClearComplete()
        Dim MYClear As LevelCollectionClear
        Dim runit As Boolean

        MYClear = ClearedEvent
        runit = (MYClear IsNot Nothing)

        If runit = True Then
            MYClear()
        End If

    End Sub
    ''' <summary>
    ''' Runs before the level is stored, so an exception from a handler stops the insertion.
    ''' </summary>
    Protected Overrides Sub OnInsert(index As Integer, value As Object)
        Dim myInsert As LevelCollectionChange
        Dim runit As Boolean

        myInsert = InsertingEvent
        runit = (myInsert IsNot Nothing)

        If runit = True Then
            myInsert(index, CType(value, StartPageLevel))
        End If

    End Sub
    Protected Overrides Sub OnInsertComplete(index As Integer, value As Object)
        Dim MYInsert As LevelCollectionChange
        Dim runit As Boolean

        'raise the inserted event
        MYInsert = InsertedEvent
        runit = (MYInsert IsNot Nothing)

        If runit = True Then
            ' Index is now the level's position in the list.
            MYInsert(index, CType(value, StartPageLevel))
        End If

    End Sub
    Protected Overrides Sub OnRemove(index As Integer, value As Object)
        'raise the removing event
        Dim MyRemove As LevelCollectionChange
        Dim runit As Boolean

        MyRemove = RemovingEvent
        runit = (MyRemove IsNot Nothing)

        If runit = True Then
            MyRemove(index, CType(value, StartPageLevel))
        End If

    End Sub
    Protected Overrides Sub OnRemoveComplete(index As Integer, value As Object)
        'raise the removed event
        Dim MyRemove As LevelCollectionChange
        Dim runit As Boolean

        MyRemove = RemovedEvent
        runit = (MyRemove IsNot Nothing)

        If runit = True Then
            ' Index is the position the level held before removal.
            MyRemove(index, CType(value, StartPageLevel))
        End If

    End Sub
    Public ReadOnly Property ControlPanel As StartPage
        Get
            Return mvarStartPage
        End Get
    End Property
End Class
