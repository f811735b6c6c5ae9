' Keeps an ordered list of SmartPanelViewer objects that belong to one SmartPanelGrouper, and sets
' that grouper on each viewer as it is added or inserted. Every change goes through the inherited
' List, whose hooks raise a before and an after event for inserts, removals and clears. Option
' Strict is off, so the Object values that the hooks receive pass straight into SmartPanelViewer
' parameters and return values.
Option Strict Off
Option Explicit On 
Public Class SmartPanelGroups
    Inherits System.Collections.CollectionBase

    'Events

    Public Delegate Sub CollectionClear()
    Public Event Cleared As CollectionClear
    Public Event Clearing As CollectionClear

    Public Delegate Sub CollectionChange(ByVal MyIndex As Integer, ByVal MyValue As SmartPanelViewer)

    Public Event Inserting As CollectionChange
    Public Event Inserted As CollectionChange
    Public Event Removing As CollectionChange
    Public Event Removed As CollectionChange

    ''' <summary>
    ''' Set once by the constructor and given to every viewer that Add or Insert takes in.
    ''' </summary>
    Protected mvarSmartPanelGrouper As SmartPanelGrouper
    Public Sub New(ByVal MySmartPanelGroupe As SmartPanelGrouper)

        mvarSmartPanelGrouper = MySmartPanelGroupe

    End Sub

    'Methods

    Public Function Add(ByVal MyViewer As SmartPanelViewer) As Integer

        MyViewer.SmartPanelGrouper = Me.SmartPanelGrouper
        Me.Insert(Me.List.Count, MyViewer)
        ' The new viewer goes in at the old count, so with two viewers already present it lands at
        ' index 2 and 2 is returned.
        Add = Me.List.Count - 1

    End Function

    Public Sub Insert(ByVal Index As Integer, ByVal MyViewer As SmartPanelViewer)

        MyViewer.SmartPanelGrouper = Me.SmartPanelGrouper
        ' Going through List makes CollectionBase call OnInsert and OnInsertComplete, which raise
        ' Inserting and Inserted.
        Me.List.Insert(Index, MyViewer)

    End Sub

    Public ReadOnly Property Item(ByVal Index As Integer) As SmartPanelViewer
        Get

            Item = Me.List.Item(Index)

        End Get
    End Property

    Public Sub Remove(ByVal MyViewer As SmartPanelViewer)

        Me.List.Remove(MyViewer)

    End Sub
    Public Function Contains(ByVal MyViewer As SmartPanelViewer) As Boolean

        Contains = Me.List.Contains(MyViewer)

    End Function
    Public Function IndexOf(ByVal MyViewer As SmartPanelViewer) As Integer

        IndexOf = Me.List.IndexOf(MyViewer)

    End Function


    ''' <summary>
    ''' The inherited Clear runs this before the items are removed, and OnClearComplete runs once
    ''' the list is empty.
    ''' </summary>
    Protected Overrides Sub OnClear()

        RaiseEvent Clearing()

    End Sub

    Protected Overrides Sub OnClearComplete()

        RaiseEvent Cleared()

    End Sub

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)

        RaiseEvent Inserting(index, value)

    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)

        RaiseEvent Inserted(index, value)

    End Sub
    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)

        RaiseEvent Removing(index, value)

    End Sub
    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)

        RaiseEvent Removed(index, value)

    End Sub

    'properties

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SmartPanelGrouper() As SmartPanelGrouper
        Get

            SmartPanelGrouper = mvarSmartPanelGrouper

        End Get
    End Property
End Class
