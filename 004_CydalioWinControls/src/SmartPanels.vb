' Keeps an ordered, typed list of SmartPanel objects on top of CollectionBase, tied to the
' SmartPanelViewer given to the constructor. Insert, and Add through it, sets that viewer on each
' panel before storing it. The CollectionBase hooks turn every clear, insert and remove into
' paired before and after events carrying the index and panel.
Imports System.ComponentModel
Public Class SmartPanels
    Inherits CollectionBase

    Public Delegate Sub CollectionChange(ByVal MyIndex As Integer, ByVal MyValue As SmartPanel)
    Public Delegate Sub CollectionClear()

    Public Event Cleared As CollectionClear
    Public Event Clearing As CollectionClear
    Public Event Inserting As CollectionChange
    Public Event Inserted As CollectionChange
    Public Event Removing As CollectionChange
    Public Event Removed As CollectionChange
    Protected mvarSmartPanelViewer As SmartPanelViewer

    Public Sub New(ByVal MySmartPanelViewer As SmartPanelViewer)
        MyBase.New()
        mvarSmartPanelViewer = MySmartPanelViewer
    End Sub
    Public Function Add(ByVal MyNode As SmartPanel) As Integer
        Insert(List.Count, MyNode)
        ' Add inserts at the old Count, so the returned Count - 1 is that slot; on an empty list
        ' it returns 0.
        Return (List.Count - 1)
    End Function
    Public Sub Insert(ByVal Index As Integer, ByVal MyNode As SmartPanel)
        ' A Nothing viewer leaves the panel's own SmartPanelViewer untouched.
        If Not (mvarSmartPanelViewer Is Nothing) Then
            MyNode.SmartPanelViewer = mvarSmartPanelViewer
        End If
        ' The viewer is already assigned when List.Insert raises Inserting and then Inserted.
        List.Insert(Index, MyNode)
    End Sub
    Default Public ReadOnly Property Item(ByVal Index As Integer) As SmartPanel
        Get
            Return CType(List.Item(Index), SmartPanel)
        End Get
    End Property
    Public Sub Remove(ByVal MyNode As SmartPanel)
        ' CollectionBase throws ArgumentException if the panel is not in the list, and raises no
        ' Removing or Removed.
        List.Remove(MyNode)
    End Sub
    Public Function Contains(ByVal MyNode As SmartPanel) As Boolean
        Return List.Contains(MyNode)
    End Function
    Public Function IndexOf(ByVal MyNode As SmartPanel) As Integer
        Return List.IndexOf(MyNode)
    End Function
    Protected Overrides Sub OnClear()

        ' Fires while the items are still present.
        RaiseEvent Clearing()

    End Sub

    Protected Overrides Sub OnClearComplete()
        RaiseEvent Cleared()
    End Sub
    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Inserting(index, CType(value, SmartPanel))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Inserted(index, CType(value, SmartPanel))
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Removing(index, CType(value, SmartPanel))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Removed(index, CType(value, SmartPanel))
    End Sub

    ''' <summary>
    ''' Hides the property from designer property grids.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property SmartPanelViewer() As SmartPanelViewer
        Get
            Return mvarSmartPanelViewer
        End Get
    End Property
End Class
