' Shows pivot measures as a checked list, lets the user reorder them by dragging within the list,
' and hands back the checked ones. The caller constructs the form, calls Initialise to fill the
' list, shows it, then reads DialogOk and PivotMeasures once OK or Cancel hides it. Check changes
' drive UpdateButtonStatus, so OK is enabled only while at least one item is checked. A drag runs
' ItemDrag, then DragOver to pick the cursor effect, then DragDrop, which calls InsertItem to move
' the item and regroup items of the same measure.
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon
Imports System.Windows.Forms

#Region " Referenced Tyes "

Partial Public Class DialogSelectPivotGraph2DMeasures
    Inherits C1RibbonForm

#Region " Private variables "

    ''' <summary>
    ''' Control to check when initialised entries
    ''' </summary>
    ''' <remarks></remarks>
    Private mvarFirstPass As Boolean = True
  
    ''' <summary>
    ''' Reflect the status
    ''' </summary>
    ''' <remarks></remarks>
    Private mvarDialogOk As Boolean

#End Region

#Region " Constructor "

    Public Sub New(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Try
            ' Captions come from resources; any failure is swallowed and leaves the designer's
            ' texts in place.
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            Me.Text = My.Resources.PowerPanels.ELEMENT_SELECT
        Catch ex As Exception
        End Try

        'Visual Style
        Me.VisualStyle = PPCommonRoutines.FormSkin(MyValue)

        ' KeyPreview routes key presses to the form's KeyDown handler even when the list has
        ' focus, so Enter, Escape and F1 work anywhere on the form.
        Me.KeyPreview = True

        ' The list must accept drops itself for the DragOver and DragDrop reorder handlers to run.
        Me.lvSelectedMembers.AllowDrop = True

        ' From here on ItemChecked refreshes the OK button; before this point the handler returns
        ' at once.
        mvarFirstPass = False

        ' With nothing checked yet, this leaves OK disabled.
        Me.UpdateButtonStatus()

    End Sub

#End Region

#Region " Public properties "

    ''' <summary>
    ''' Delivers the status of the current dialoge
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            ' True only after OK, by button or Enter; Cancel or Escape sets it back to False.
            Return Me.mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Delivers the list of measures to be selected by the user
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PivotMeasures() As PivotMeasures
        Get
            ' A fresh collection is built on every read in the list's current display order, so a
            ' drag reorder changes the order of the result.
            Dim MyMeasures As New PivotMeasures
            Try
                For Each MyListviewItem As ListViewItem In Me.lvSelectedMembers.CheckedItems
                    ' The exact-type test admits only tags whose runtime type is PivotMeasure
                    ' itself, so a subclass or any other tag type is left out.
                    If Not MyListviewItem.Tag Is Nothing AndAlso MyListviewItem.Tag.GetType Is GetType(PivotMeasure) Then
                        MyMeasures.Add(CType(MyListviewItem.Tag, PivotMeasure))
                    End If
                Next
            Catch ex As Exception
            End Try
            ' An exception mid-loop is swallowed, returning whatever was collected up to that
            ' point.
            Return MyMeasures
        End Get
    End Property

#End Region

#Region " Protected methods "

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

        Me.mvarDialogOk = False

        ' Hide rather than Close keeps the form and its list alive so the caller can still read
        ' DialogOk and PivotMeasures.
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Empty, so both the Help button and F1 do nothing.
    ''' </summary>
    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        Me.mvarDialogOk = True

        Me.Hide()

    End Sub

#End Region

#Region " Public methods "

    ''' <summary>
    ''' Appends one unchecked item per measure, showing its Caption and carrying the measure in Tag
    ''' for PivotMeasures and InsertItem to read back. Existing items aren't cleared, so a second
    ''' call adds duplicates; Nothing or an empty collection leaves the list as it is.
    ''' </summary>
    Public Sub Initialise(ByVal MyImagelist16 As ImageList, ByVal MyMembers As Olap.Data.PivotMeasures)

        Me.lvSelectedMembers.SmallImageList = MyImagelist16

        Try
            If Not MyMembers Is Nothing Then
                If MyMembers.Count > 0 Then
                    For Each MyPivotMeasure As PivotMeasure In MyMembers
                        Dim MyListviewItem As ListViewItem = Me.lvSelectedMembers.Items.Add(CStr(MyPivotMeasure.Caption))
                        ' Every item gets the same fixed index into the supplied image list.
                        MyListviewItem.ImageIndex = 76
                        MyListviewItem.Tag = MyPivotMeasure
                    Next
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region " Private methods "

    ''' <summary>
    ''' Handles the state of the Accept button
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateButtonStatus()
        ' For example, two checked items give True; unchecking both gives False.
        Me.ButtonOK.Enabled = (Me.lvSelectedMembers.CheckedItems.Count > 0)
    End Sub

    Private Sub lvSelectedMembers_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvSelectedMembers.ItemChecked

        If Me.mvarFirstPass Then Exit Sub

        Me.UpdateButtonStatus()

    End Sub

    Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As EventArgs) Handles lvSelectedMembers.Resize

        Try
            ' Keeps the single column 16 pixels narrower than the list, so a width of 300 gives
            ' 284; if there is no column, the error is swallowed.
            Me.lvSelectedMembers.Columns(0).Width = Me.lvSelectedMembers.Width - 16
        Catch ex As Exception
        End Try

    End Sub

    Private Sub lvSelectedMembers_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvSelectedMembers.DragDrop

        Try
            ' ItemDrag passes the ListViewItem itself to DoDragDrop, which stores it under its
            ' type's full name, so that name is the format to test and to read.
            If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem).FullName) Then

                ' Determine the destination of the drop
                Dim MyPoint As System.Drawing.Point = Me.lvSelectedMembers.PointToClient(New Point(e.X, e.Y))

                ' Get the item being dragged.
                Dim MySourceItem As ListViewItem = CType(e.Data.GetData(GetType(System.Windows.Forms.ListViewItem).FullName), ListViewItem)

                ' Only accept items dragged within this listview
                If MySourceItem.ListView.GetHashCode() <> Me.lvSelectedMembers.GetHashCode() Then
                    Exit Sub
                End If

                ' A drop on blank space finds no item and does nothing.
                Dim MyTargetItem As ListViewItem = Me.lvSelectedMembers.GetItemAt(MyPoint.X, MyPoint.Y)

                If Not MyTargetItem Is Nothing Then
                    Me.InsertItem(MySourceItem, MyTargetItem)
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub lvSelectedMembers_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvSelectedMembers.DragOver

        ' Drags that don't carry a ListViewItem are ignored.
        If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem).FullName) = False Then
            Exit Sub
        End If

        Dim MyPoint As System.Drawing.Point = Me.lvSelectedMembers.PointToClient(New Point(e.X, e.Y))
        Dim MySourceItem As ListViewItem = CType(e.Data.GetData(GetType(System.Windows.Forms.ListViewItem).FullName), ListViewItem)

        If MySourceItem Is Nothing Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        If MySourceItem.Tag Is Nothing Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        If MySourceItem.ListView.GetHashCode() <> Me.lvSelectedMembers.GetHashCode() Then
            Exit Sub
        End If

        Dim MyTargetItem As ListViewItem = Me.lvSelectedMembers.GetItemAt(MyPoint.X, MyPoint.Y)

        If MyTargetItem Is Nothing Then
            Exit Sub
        End If

        ' Hovering over the source's own position shows no-drop; any other item shows Move.
        If MySourceItem.Index = MyTargetItem.Index Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Move
        End If

    End Sub

    Private Sub lvSelectedMembers_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvSelectedMembers.ItemDrag

        ' Only Move is offered, matching the effect DragOver sets.
        lvSelectedMembers.DoDragDrop(e.Item, DragDropEffects.Move)

    End Sub

    Private Sub InsertItem(ByVal MySource As ListViewItem, ByVal MyDestination As ListViewItem)

        ' A clone is inserted and the original removed, because WinForms refuses to place one item
        ' in two positions at once.
        Dim MyItemSource As ListViewItem = CType(MySource.Clone(), ListViewItem) ' The inserted item
        Dim MySourceMember As Olap.Data.IPivotMeasure = CType(MySource.Tag, Olap.Data.IPivotMeasure)
        Dim MyPivotMember As Olap.Data.IPivotMeasure = CType(MyDestination.Tag, Olap.Data.IPivotMeasure)

        Dim MyParent As ListView = MySource.ListView
        Dim MyNewIndex As Integer = MyDestination.Index
        Dim MyOldIndex As Integer = MySource.Index

        Dim i As Integer
        Dim MyCount As Integer

        ' Upward drags land before the target, downward ones after it. With A B C D, dragging D
        ' onto B inserts at 1, and removing D leaves A D B C. Dragging B onto D inserts at 4, and
        ' removing B leaves A C D B.
        If MySource.Index > MyDestination.Index Then
            MyNewIndex = MyDestination.Index()
        Else
            MyNewIndex = MyDestination.Index + 1
        End If

        ' Insert runs before Remove, so the index computed above still refers to the list as it
        ' was when that index was read.
        MyDestination.ListView.Items.Insert(MyNewIndex, MyItemSource)
        MyParent.Items.Remove(MySource)

        ' Destination.Index is read after the removal, so on a downward drag it has already
        ' dropped by one. Dragging B onto D in A B C D leaves D at 2, which exceeds the old 1, and
        ' the regroup runs. Dragging B onto the adjacent C leaves C at 1, so it doesn't.
        If MyOldIndex < MyDestination.Index Then
            ' Regrouping happens only when the dragged and target measures have different names.
            If MySourceMember.Name <> MyPivotMember.Name Then

                ' Move the items that belong to the dragged measure to the end of the list
                Dim InsertedItems(MyParent.Items.Count) As ListViewItem

                MyCount = 0

                For Each MyListViewItem As ListViewItem In MyParent.Items
                    ' A Tag that isn't an IBaseObject throws here; the DragDrop handler's Catch
                    ' swallows it and the regroup stops part-way.
                    Dim MyBaseObject As IBaseObject = CType(MyListViewItem.Tag, IBaseObject)

                    If MyBaseObject.UniqueName = MySourceMember.Name Then
                        ' The newly inserted clone stays where it was dropped.
                        If MyListViewItem.GetHashCode <> MyItemSource.GetHashCode Then
                            InsertedItems(MyCount) = MyListViewItem
                            MyCount += 1
                        End If
                    End If
                Next

                ' Remove then Add sends each collected item to the end, keeping their relative
                ' order.
                For i = 0 To MyCount - 1
                    MyParent.Items.Remove(InsertedItems(i))
                    MyParent.Items.Add(InsertedItems(i))
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handler pipe the keys
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks></remarks>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter acts only while OK is enabled, so it can't accept a selection with nothing
                ' checked.
                If Me.ButtonOK.Enabled Then
                    Me.OnButtonOkClick(Nothing, EventArgs.Empty)
                End If
            Case Keys.Escape
                Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
            Case Keys.F1
                Me.OnButtonHelpClick(Nothing, EventArgs.Empty)
        End Select

    End Sub

#End Region

End Class


#End Region
