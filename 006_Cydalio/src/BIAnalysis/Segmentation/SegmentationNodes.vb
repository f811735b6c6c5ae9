Imports System.Collections.ObjectModel
Imports Cydalio.Common

Namespace BIAnalysis.Segmentation

    'An extended collection to hold the segmentation nodes
    Public Class SegmentationNodes
        Inherits System.Collections.CollectionBase
        Private mvarSegmentationControl As SegmentationControl
        Private mvarSegmentationLevel As SegmentationLevel
#Region "Events"
        Public Event Cleared As SANodeCollectionClear 'OnClearComplete()
        Public Event Clearing As SANodeCollectionClear 'OnClear()
        Public Event Inserting As SANodeCollectionChange 'OnInsert()
        Public Event Inserted As SANodeCollectionChange 'OnInsertComplete()
        Public Event Removing As SANodeCollectionChange 'OnRemove()
        Public Event Removed As SANodeCollectionChange 'OnRemoveComplete()
#End Region
        Sub New(ByVal MySegmentationLevel As SegmentationLevel)
            mvarSegmentationLevel = MySegmentationLevel
        End Sub

#Region "Methods"
        'Desc: Adds the passed object to the collection.
        'Notes: internally, inserts the object at the end of the collection
        Public Function Add(ByVal MyNode As SegmentationNode) As Integer
            Me.Insert(Me.Count, MyNode)
            ' Inserting at Count appends, so the new node's index is Count - 1; on an empty list
            ' Add returns 0.
            Return Me.Count - 1
        End Function

        'Desc: inserts the object at the specified index
        Public Sub Insert(ByVal Index As Integer, ByVal MyNode As SegmentationNode)
            ' Inserting and Inserted are raised inside this call, before the node gets the level's
            ' control below. A node of Nothing throws ArgumentNullException, an Index outside 0 to
            ' Count throws ArgumentOutOfRangeException, and duplicates are accepted.
            Me.List.Insert(Index, MyNode)
            ' SegmentationLevel must be set, since it is read after the node is already in the
            ' list; when the level has no control, the node keeps its own.
            If Me.SegmentationLevel.SegmentationControl IsNot Nothing Then
                MyNode.SegmentationControl = Me.SegmentationLevel.SegmentationControl
            End If
        End Sub

        'Desc: the item at the specified zero-based index
        Default Public ReadOnly Property Item(ByVal Index As Integer) As SegmentationNode
            Get
                Return Me.List.Item(Index)
            End Get
        End Property

        Public Sub Remove(ByVal MyNode As SegmentationNode)
            ' Only the first match is removed; a node not in the list throws ArgumentException and
            ' raises neither Removing nor Removed.
            Me.List.Remove(MyNode)
        End Sub

        'Desc: determines whether the collection contains the spefic object.
        Public Function Contains(ByVal MyNode As SegmentationNode) As Boolean
            Return Me.List.Contains(MyNode)
        End Function

        Public Function IndexOf(ByVal MyNode As SegmentationNode) As Integer
            Return Me.List.IndexOf(MyNode)
        End Function
#End Region

#Region "Methods - OnEvents"
        'Desc: Executes the current actions, before the items are removed
        Protected Overrides Sub OnClear()
            ' Clear raises only Clearing and Cleared, never Removing or Removed for each node.
            RaiseEvent Clearing()
        End Sub

        'Desc: Performs additional custom processes after clearing the contents of the collection.
        Protected Overrides Sub OnClearComplete()
            RaiseEvent Cleared()
        End Sub

        'Desc: Performs additional custom processes before inserting a new element into the collection
        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Inserting(index, value)
        End Sub

        'Desc: Performs additional custom processes after inserting a new element into the collection.
        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Inserted(index, value)
        End Sub

        'Desc: Performs additional custom processes when removing an element from the collection.
        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Removing(index, value)
        End Sub

        'Desc: Performs additional custom processes after removing an element from the collection.
        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Removed(index, value)
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property SegmentationControl() As SegmentationControl
            Get
                Return mvarSegmentationControl
            End Get
        End Property
        Public ReadOnly Property SegmentationLevel() As SegmentationLevel
            Get
                Return mvarSegmentationLevel
            End Get
        End Property
#End Region

    End Class
End Namespace
