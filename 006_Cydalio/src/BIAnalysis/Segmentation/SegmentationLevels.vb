' Keeps an ordered, typed list of SegmentationLevel objects on CollectionBase, bound to the
' SegmentationControl passed to the constructor. Changes go through the base List wrapper, which
' calls the overridden hooks, so listeners get an -ing event before and an -ed event after each
' insert, remove or clear. Add appends through Insert, so both raise the same events.
Namespace BIAnalysis.Segmentation

    Public Class SegmentationLevels
        Inherits CollectionBase
        ''' <summary>
        ''' Set only in the constructor and read back through ABCAnalysisControl; no other member of
        ''' the list uses it.
        ''' </summary>
        Private mvarABCAnalysisControl As SegmentationControl
        Public Event Cleared As SALevelCollectionClear
        Public Event Clearing As SALevelCollectionClear
        Public Event Inserting As SALevelCollectionChange
        Public Event Inserted As SALevelCollectionChange
        Public Event Removing As SALevelCollectionChange
        Public Event Removed As SALevelCollectionChange


        Public Sub New(ByVal MyABCAnalysisControl As SegmentationControl)
            MyBase.New()
            mvarABCAnalysisControl = MyABCAnalysisControl
        End Sub

        Public Function Add(ByVal MyNode As SegmentationLevel) As Integer

            ' The new level goes in at the old Count, i.e. the end; with 3 levels it lands at
            ' index 3, Count becomes 4, and Count - 1 returns 3.
            Insert(List.Count, MyNode)
            Return List.Count - 1

        End Function

        Public Sub Insert(ByVal Index As Integer, ByVal MyNode As SegmentationLevel)

            ' Using List rather than InnerList is what makes the base class call OnInsert and
            ' OnInsertComplete.
            List.Insert(Index, MyNode)

        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SegmentationLevel
            Get
                Return CType(List.Item(Index), SegmentationLevel)
            End Get
        End Property


        Public Sub Remove(ByVal MyNode As SegmentationLevel)

            List.Remove(MyNode)

        End Sub

        Public Function Contains(ByVal MyNode As SegmentationLevel) As Boolean

            Return List.Contains(MyNode)

        End Function

        Public Function IndexOf(ByVal MyNode As SegmentationLevel) As Integer
            Return List.IndexOf(MyNode)
        End Function

        ' -- Standard Event Handlers
        Protected Overrides Sub OnClear()
            ' Raised before any level is dropped; Cleared follows from OnClearComplete once the
            ' list is empty.
            RaiseEvent Clearing()
        End Sub

        Protected Overrides Sub OnClearComplete()
            RaiseEvent Cleared()
        End Sub

        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Inserting(index, CType(value, SegmentationLevel))
        End Sub

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Inserted(index, CType(value, SegmentationLevel))
        End Sub

        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Removing(index, CType(value, SegmentationLevel))
        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Removed(index, CType(value, SegmentationLevel))
        End Sub

        ReadOnly Property ABCAnalysisControl() As SegmentationControl
            Get
                Return mvarABCAnalysisControl
            End Get
        End Property

    End Class
End Namespace
