' Maps a point in list-view client coordinates to the item under it, returning that item only when
' the point lies inside the item's entire bounds.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class DataOlapReport
    Inherits ListView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements IImageList

    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As ListViewItem
        Dim Item As ListViewItem
        Dim LocBounds As Rectangle
        Dim LocPoint As Point
        Dim hitTest As Boolean = False

        Item = MyBase.GetItemAt(x, y)

        If Not Item Is Nothing Then
            LocBounds = Item.GetBounds(ItemBoundsPortion.Entire)
            LocPoint.X = x
            LocPoint.Y = y
            ' Rectangle.Contains excludes the right and bottom edges, so a point exactly on those
            ' edges counts as a miss and yields Nothing.
            hitTest = LocBounds.Contains(LocPoint)
        End If
        If hitTest Then
            Return Item
        Else
            Return Nothing
        End If
    End Function
#Region "Menus"



#End Region

End Class
