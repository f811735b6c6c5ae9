' Moved line for line out of DialogDesignHierarchy.28.vb (Left out): written for another designer of the dialog (controls and helpers its InitializeComponent does not create) and reached by nothing in the build.
Imports Cydalio.Common
Imports Cydalio.Common.Lists
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Constants.ToolTipTitles
Imports Cydalio.Solutions
Namespace Win.OLAP.Source
  Partial Public Class DialogDesignHierarchy

    Private Function NodeHitTest(ByVal MyListView As Windows.Forms.ListView, ByVal x As Int32, ByVal y As Int32) As Windows.Forms.ListViewItem
      ' Returns the item under x, y only when the point also lies inside the rectangle from
      ' pItemBounds. Otherwise it returns Nothing.
      Dim ItemClicked As Windows.Forms.ListViewItem
      Dim NodeReturned As Windows.Forms.ListViewItem
      ' Stays False when GetItemAt finds no item, so that case returns Nothing.
      Dim lblnState As Boolean

      'Note: the rectangle returned by ListViewView.GetItemRect(.., ItemBounds)
      'includes the checkbox and icon. ListViewItem.Bounds() does not. So the
      'former method is being used and it appears to work well.

      ItemClicked = MyListView.GetItemAt(x, y)
      If ItemClicked IsNot Nothing Then
        'pRectangle may NOT extend to the left edge of the 1st column
        Dim pRectangle As Rectangle = pItemBounds(ItemClicked)
        ' x and y are used as given, in the same coordinates passed to GetItemAt.
        Dim pItemLocation As Point = New Point
        pItemLocation.X = x
        pItemLocation.Y = y
        'Check if the point x,y is in the pRectangle
        lblnState = pRectangle.Contains(pItemLocation)
      End If

      ' An item found by GetItemAt still counts as a miss when the point falls outside its
      ' pItemBounds rectangle.
      If lblnState = True Then
        'Found it!
        NodeReturned = ItemClicked
      Else
        'No click item selected
        NodeReturned = Nothing
      End If

      'Return the Node
      Return NodeReturned
    End Function

    ''' <summary>
    ''' Same test as the overload above, applied to FieldsValuesList.
    ''' </summary>
    Private Function NodeHitTest(ByVal x As Int32, ByVal y As Int32) As Windows.Forms.ListViewItem
      Dim ItemClicked As Windows.Forms.ListViewItem
      Dim NodeReturned As Windows.Forms.ListViewItem
      ' Stays False when GetItemAt finds no item, so that case returns Nothing.
      Dim lblnState As Boolean

      'Note: the rectangle returned by ListViewView.GetItemRect(.., ItemBounds)
      'includes the checkbox and icon. ListViewItem.Bounds() does not. So the
      'former method is being used and it appears to work well.

      ItemClicked = Me.FieldsValuesList.GetItemAt(x, y)
      If ItemClicked IsNot Nothing Then
        'pRectangle may NOT extend to the left edge of the 1st column
        Dim pRectangle As Rectangle = pItemBounds(ItemClicked)
        Dim pItemLocation As Point = New Point
        pItemLocation.X = x
        pItemLocation.Y = y
        'Check if the point x,y is in the pRectangle
        lblnState = pRectangle.Contains(pItemLocation)
      End If

      ' An item found by GetItemAt still counts as a miss when the point falls outside its
      ' pItemBounds rectangle.
      If lblnState = True Then
        'Found it!
        NodeReturned = ItemClicked
      Else
        'No click item selected
        NodeReturned = Nothing
      End If

      'Return the Node
      Return NodeReturned
    End Function

End Class
End Namespace
