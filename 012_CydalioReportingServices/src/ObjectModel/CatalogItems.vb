' Keeps the children of a report server or folder as an ArrayList of CatalogItem, found by
' position or by Name. Removing an item also deletes it on the server, routed by Parent: a
' ReportServer parent uses a root path built from the name, and a CatalogItem parent uses its
' Server and the item's ServiceItem.Path.
Option Strict On
Imports Cydalio.ReportingServices.ReportingServices2005

Namespace ObjectModel


Public Class Resource
    Inherits CatalogItem
End Class

Public Class Unknown
    Inherits CatalogItem
End Class

Public Class CatalogItems
    Inherits ArrayList
    Private mvarParent As Object

    Friend Property Parent() As Object
        Get
            Return mvarParent
        End Get
        Set(ByVal Value As Object)
            mvarParent = CType(Value, Object)
        End Set
    End Property

    Default Overloads ReadOnly Property Item(ByVal Index As Integer) As CatalogItem
        Get
            Return CType(MyBase.Item(Index), CatalogItem)
        End Get
    End Property

    Default Overloads ReadOnly Property Item(ByVal Name As String) As CatalogItem
        Get
            ' When no name matches, IndexOf gives -1 and ArrayList's indexer throws
            ' ArgumentOutOfRangeException instead of returning Nothing.
            Return Item(IndexOf(Name))
        End Get
    End Property

    Public Shadows Function IndexOf(ByVal Name As String) As Integer
        Dim CatalogItem As CatalogItem
        Dim match As Boolean

        For Each CatalogItem In Me
            match = (CatalogItem.Name = Name)
            If match Then
                Return MyBase.IndexOf(CatalogItem)
            End If
        Next
        Return -1
    End Function

    Public Overrides Sub Remove(ByVal obj As Object)
        ' Overload resolution picks the CatalogItem overload, so this call does not recurse, and
        ' an object that is not a CatalogItem throws InvalidCastException.
        Remove(CType(obj, CatalogItem))
    End Sub

    Public Overloads Sub Remove(ByVal Item As CatalogItem)
        ' The entry leaves the list before the server call, so it is gone locally even if
        ' DeleteItem fails.
        MyBase.Remove(Item)

        If TypeOf mvarParent Is ReportServer Then
            CType(mvarParent, ReportServer).DeleteItem("/" & Item.Name)
        ElseIf TypeOf mvarParent Is CatalogItem Then
            CType(mvarParent, CatalogItem).Server.DeleteItem(Item.ServiceItem.Path)
        End If
    End Sub

    Public Sub Refresh()
        Dim count As Integer
        ' forzamos la carga de los ficheros
        Me.Clear()
        ' After clearing, the list holds just this one EmptyItem placeholder.
        Me.Add(New EmptyItem())
        If TypeOf Me.Parent Is ReportServer Then
            count = CType(Me.Parent, ReportServer).CatalogItems.Count
        ElseIf TypeOf Me.Parent Is CatalogItem Then
            count = CType(Me.Parent, Folder).CatalogItems.Count
        End If
    End Sub

    Friend Class EmptyItem
        Inherits CatalogItem
    End Class

End Class

End Namespace
