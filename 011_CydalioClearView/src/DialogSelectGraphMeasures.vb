' Shows the same measures in two checkable lists, one for the primary axis and one for the
' secondary axis, and returns the checked measures of each as a new collection. The caller
' constructs the form with a colour schema, calls Initialise to fill both lists, shows it, then
' reads DialogOk and the two measure properties. The OK button is enabled only while at least one
' primary measure is checked. Items in the primary list can be reordered by drag and drop, and
' that order carries into the PivotMeasures result.
Imports System.Windows.Forms
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors.Olap

Public Class DialogSelectGraphMeasures

#Region " Constructor "
    ''' <summary>
    ''' Applies the schema's skin to the form and both split panels, then ends the first pass so
    ''' check events start updating the OK button. Resource lookups are wrapped so a missing string
    ''' leaves the designer text in place.
    ''' </summary>
    Public Sub New(ByVal MyValue As ColorSchemaEnum)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            Me.Text = My.Resources.PowerPanels.ELEMENT_SELECT
        Catch ex As Exception
        End Try

        Me.VisualStyle = PPCommonRoutines.FormSkin(MyValue)
        SPPrimary.ColorSchema = MyValue
        SPSecondary.ColorSchema = MyValue
        Me.KeyPreview = True
        lvSelectedMembers.AllowDrop = True
        lvSelectedMembers2.AllowDrop = True
        ' Until this point ItemChecked ignores events, so any check changes raised while the
        ' designer builds the controls do not touch the button state.
        mvarFirstPass = False

        ' Both lists are still empty here, so this leaves OK disabled until Initialise has run and
        ' an item is checked.
        UpdateButtonStatus()
    End Sub
#End Region

    ' Form Variables
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Stays False unless OK is clicked. Closing the form any other way leaves the last value set.
    ''' </summary>
    Private mvarDialogOk As Boolean

#Region " Public Properties "
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property
    ''' <summary>
    ''' Builds a new collection on every read, in the list's current order, so a drag reorder
    ''' changes the order returned. Errors are swallowed, so a failure mid-loop returns the measures
    ''' gathered so far.
    ''' </summary>
    Public ReadOnly Property PivotMeasures() As PivotMeasures
        Get
            Dim MyMembers As New PivotMeasures
            Try
                Dim MyListViewItem As ListViewItem
                For Each MyListViewItem In Me.lvSelectedMembers.CheckedItems
                    ' The exact type test skips any tag whose runtime type is a subclass or
                    ' another IPivotMeasure implementation.
                    If MyListViewItem.Tag IsNot Nothing _
                    AndAlso MyListViewItem.Tag.GetType Is GetType(PivotMeasure) Then
                        MyMembers.Add(DirectCast(MyListViewItem.Tag, PivotMeasure))
                    End If
                Next
            Catch ex As Exception
            End Try
            Return MyMembers
        End Get
    End Property
    ''' <summary>
    ''' Same as PivotMeasures but reads the secondary list. Nothing requires it to be non-empty.
    ''' </summary>
    Public ReadOnly Property SecondaryMeasures() As PivotMeasures
        Get
            Dim MyMembers As New PivotMeasures
            Try
                Dim MyListViewItem As ListViewItem
                For Each MyListViewItem In Me.lvSelectedMembers2.CheckedItems
                    If MyListViewItem.Tag IsNot Nothing _
                    AndAlso MyListViewItem.Tag.GetType Is GetType(PivotMeasure) Then
                        MyMembers.Add(DirectCast(MyListViewItem.Tag, PivotMeasure))
                    End If
                Next
            Catch ex As Exception
            End Try
            Return MyMembers
        End Get
    End Property
#End Region

#Region " Form Widgets / Controls "
    ''' <summary>
    ''' Hides the form instead of closing it, so the caller can still read the result properties
    ''' afterwards.
    ''' </summary>
    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub
    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub
    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        mvarDialogOk = True
        Me.Hide()
    End Sub

#End Region

    ''' <summary>
    ''' Image lists are attached before the empty check, so they are set even when there are no
    ''' measures. Items are appended without clearing, so a second call adds duplicates.
    ''' </summary>
    Public Sub Initialise(ByVal MyImagelist16 As ImageList _
     , ByVal MyMembers As Cydalio.Olap.Data.PivotMeasures)
        ' Attach Imagelists
        lvSelectedMembers.SmallImageList = MyImagelist16
        lvSelectedMembers2.SmallImageList = MyImagelist16
        Try
            If MyMembers Is Nothing _
            OrElse MyMembers.Count <= 0 Then Return

            ' Initialise Left Listview
            Dim MyMember As Cydalio.Olap.Data.PivotMeasure
            Dim MyItem As ListViewItem
            ' Each item shows the measure caption and keeps the measure object in Tag, which the
            ' result properties and InsertItem read back.
            For Each MyMember In MyMembers
                MyItem = lvSelectedMembers.Items.Add(MyMember.Caption)
                MyItem.ImageIndex = 78
                MyItem.Tag = MyMember
            Next
            Dim MyMember2 As Cydalio.Olap.Data.PivotMeasure
            Dim MyItem2 As ListViewItem
            ' The secondary list gets the same measure objects in the same order, so one measure
            ' can be checked on both axes.
            For Each MyMember2 In MyMembers
                MyItem2 = lvSelectedMembers2.Items.Add(MyMember2.Caption)
                MyItem2.ImageIndex = 78
                MyItem2.Tag = MyMember2
            Next
        Catch ex As Exception
            ' catch errors in Olap Access
        End Try
    End Sub
    ''' <summary>
    ''' Only the primary list counts, so checking secondary measures alone never enables OK.
    ''' </summary>
    Private Sub UpdateButtonStatus()
        ButtonOK.Enabled = lvSelectedMembers.CheckedItems.Count > 0
    End Sub

#Region " ListView Events "
    Private Sub lvSelectedMembers_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) _
      Handles lvSelectedMembers.ItemChecked
        Dim MyFirstPass As Boolean = mvarFirstPass

        If MyFirstPass Then
            Return
        End If

        UpdateButtonStatus()
    End Sub
    ''' <summary>
    ''' Handles resizing of either list but always resizes both. Each resize sits in its own Try, so
    ''' a list without columns does not stop the other being sized.
    ''' </summary>
    Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As System.EventArgs) _
      Handles lvSelectedMembers.Resize, lvSelectedMembers2.Resize
        Try
            lvSelectedMembers.Columns(0).Width = lvSelectedMembers.Width - 16
        Catch ex As Exception
            'Catch error columns not loaded
        End Try
        Try
            lvSelectedMembers2.Columns(0).Width = lvSelectedMembers2.Width - 16
        Catch ex As Exception
            'Catch error columns not loaded
        End Try

    End Sub
    ''' <summary>
    ''' Accepts only a ListViewItem dragged from this same list, and only when dropped onto an
    ''' existing item. Dropping on empty space does nothing.
    ''' </summary>
    Private Sub lvSelectedMembers_DragDrop(ByVal MySender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) _
     Handles lvSelectedMembers.DragDrop
        ' return if the items are not from this control
        Try
            If Not (e.Data.GetDataPresent(GetType(ListViewItem).FullName)) Then
                Exit Try
            End If
            ' The mouse locations are relative to the screen, so they must be 
            ' converted to client coordinates.
            Dim pt As Point = lvSelectedMembers.PointToClient(New Point(e.X, e.Y))
            Dim MySource As ListViewItem
            MySource = CType(e.Data.GetData(GetType(ListViewItem).FullName), ListViewItem)
            ' The hash code comparison filters out items dragged from other lists, including the
            ' secondary one.
            If MySource.ListView.GetHashCode <> lvSelectedMembers.GetHashCode Then Exit Try
            ' Get the item that is at the drop location.
            Dim MyDestination As ListViewItem = lvSelectedMembers.GetItemAt(pt.X, pt.Y)
            If MyDestination IsNot Nothing Then
                InsertItem(MySource, MyDestination)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sets Move only when the pointer is over a different item of the same list. A source with no
    ''' Tag is refused, because InsertItem casts the Tag.
    ''' </summary>
    Private Sub lvSelectedMembers_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
     Handles lvSelectedMembers.DragOver
        Dim MyDropAllowed As Boolean
        Dim MySource As ListViewItem
        Dim pt As Point
        Dim MyDestination As ListViewItem
        If e.Data.GetDataPresent(GetType(ListViewItem).FullName) = True Then
            ' The mouse locations are relative to the screen, so they must be 
            ' converted to client coordinates.
            pt = lvSelectedMembers.PointToClient(New Point(e.X, e.Y))
            MySource = CType(e.Data.GetData(GetType(ListViewItem).FullName), ListViewItem)
            If MySource Is Nothing Then
                e.Effect = DragDropEffects.None
                Return
            End If
            If MySource.Tag Is Nothing Then
                e.Effect = DragDropEffects.None
                Return
            End If
            ' Exchange Items on Same Listview
            If MySource.ListView.GetHashCode = lvSelectedMembers.GetHashCode Then
                ' Get the item that is at the drop location.
                MyDestination = lvSelectedMembers.GetItemAt(pt.X, pt.Y)
                ' Over empty space the effect is not set here.
                If MyDestination IsNot Nothing Then
                    ' Do Not Allow Swap if to the same item
                    MyDropAllowed = MySource.Index <> MyDestination.Index

                    If MyDropAllowed Then
                        e.Effect = DragDropEffects.Move
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The item is passed as the drag data, so the drop handlers find it under the ListViewItem
    ''' type's full name.
    ''' </summary>
    Private Sub lvSelectedMembers_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) _
      Handles lvSelectedMembers.ItemDrag
        lvSelectedMembers.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub
    ''' <summary>
    ''' Moves an item by inserting a clone next to the target and then removing the original. Casts
    ''' of Tag that fail throw here and are caught by the DragDrop handler.
    ''' </summary>
    Private Sub InsertItem(ByVal MySource As ListViewItem, ByVal MyDestination As ListViewItem)
        ' Copy Listitem
        Dim MyListitemZero As ListViewItem
        MyListitemZero = MySource.Clone
        Dim MyMeasure As Cydalio.Olap.Data.IPivotMeasure
        Dim MyTargetMeasure As Cydalio.Olap.Data.IPivotMeasure
        Dim MyInsertIndex As Integer
        Dim MySourceIndex As Integer
        Dim MyListviewsource As ListView
        Dim MyDimensionItem As Cydalio.Connectors.Olap.IBaseObject
        Dim MyListitemArray() As ListViewItem
        Dim MyLoopCount As Integer
        Dim MyLoopIndex As Integer
        Dim MyLoopListItem As ListViewItem

        MyMeasure = DirectCast(MySource.Tag, IPivotMeasure)
        MyTargetMeasure = DirectCast(MyDestination.Tag, IPivotMeasure)
        ' Listview source from ListViewItem
        MyListviewsource = DirectCast(MySource.ListView, ListView)
        MyInsertIndex = MyDestination.Index
        MySourceIndex = MySource.Index
        ' Moving up inserts before the target. Moving down inserts after it, because the original
        ' still sits above. Example with A0 B1 C2 D3: dropping A on C inserts at 3 to give A B C
        ' A' D, and removing A leaves B C A' D, so A' lands right after C.
        If MySource.Index > MyDestination.Index Then
            MyInsertIndex = MyDestination.Index
        Else
            MyInsertIndex = MyDestination.Index + 1
        End If
        ' Insert copy at the drop location
        MyDestination.ListView.Items.Insert(MyInsertIndex, MyListitemZero)
        ' Remove Item from Existing ListView
        MyListviewsource.Items.Remove(MySource)

        ' Holds whenever the item moved down onto an item with a different measure name. For A
        ' dropped on C, the source index 0 is less than 3 minus 1.
        If MySourceIndex < MyInsertIndex - 1 _
        AndAlso MyMeasure.Name <> MyTargetMeasure.Name Then
            ' ReDim takes an upper bound, so the array has one slot more than the item count. Only
            ' the first MyLoopCount slots are used.
            ReDim MyListitemArray(MyListviewsource.Items.Count)
            MyLoopCount = 0
            For Each MyLoopListItem In MyListviewsource.Items
                MyDimensionItem = CType(MyLoopListItem.Tag, Cydalio.Connectors.Olap.IBaseObject)
                ' Picks the other items whose tag UniqueName equals the moved measure's Name,
                ' excluding the new clone. Those items are then moved to the end of the list in
                ' their current order.
                If MyDimensionItem.UniqueName = MyMeasure.Name _
                AndAlso MyLoopListItem.GetHashCode <> MyListitemZero.GetHashCode Then
                    MyListitemArray(MyLoopCount) = MyLoopListItem
                    MyLoopCount = MyLoopCount + 1
                End If
            Next
            'Re-Add Elements
            For MyLoopIndex = 0 To MyLoopCount - 1
                MyListviewsource.Items.Remove(MyListitemArray(MyLoopIndex))
                MyListviewsource.Items.Add(MyListitemArray(MyLoopIndex))
            Next
        End If

    End Sub
#End Region

    ''' <summary>
    ''' KeyPreview lets the form see these keys before the focused control. Enter and Escape act
    ''' like the OK and Cancel buttons, and F1 calls the help handler, which does nothing.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles MyBase.KeyDown

        Dim MyKey As Keys
        MyKey = e.KeyCode
        If MyKey = Keys.Return Then
            ' Enter is ignored while OK is disabled, so the keyboard cannot confirm with no
            ' primary measure checked.
            If Not ButtonOK.Enabled Then Return
            OnButtonOkClick(Nothing, EventArgs.Empty)
        ElseIf MyKey = Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf MyKey = Keys.F1 Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If
    End Sub

End Class
