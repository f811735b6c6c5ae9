' Handles drag, mouse, check and key events for the selected-members list view of a hierarchy
' design dialog. DragOver decides whether a drop is allowed. An item dragged within this same list
' is a reorder (Move). Data holding one type-name string for a hierarchy, level, member or measure
' is a Copy, and that string is kept in mvarFormatString. MouseDown rebuilds the popup menu from
' the clicked item's Tag type and from item and selection counts, and MouseUp shows that menu on a
' right click. Most of these paths end in CheckSelectedMembers.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip


#Region " Event Handlers "

#Region "Get Members Handlers"

    Private Sub lvSelectedMembers_DragOver(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim MyDragStrings() As String
        Dim MyDragString As String
        Dim i As Integer
        Dim DraggedListMember As ListViewItem
        Dim MousePoint As Point
        Dim DropListMember As ListViewItem

        ' A ListViewItem payload comes from lvSelectedMembers_ItemDrag, which passes the item
        ' itself as the drag data.
        If e.Data.GetDataPresent(GetType(ListViewItem).FullName) = True Then
            MousePoint = Me.lvSelectedMembers.PointToClient(New Point(e.X, e.Y))

            DraggedListMember = CType(e.Data.GetData(GetType(ListViewItem).FullName), System.Windows.Forms.ListViewItem)

            If DraggedListMember Is Nothing Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            If DraggedListMember.Tag Is Nothing Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            ' The source list is matched to lvSelectedMembers by comparing hash codes. A drag from
            ' any other list view leaves the effect unchanged.
            If DraggedListMember.ListView.GetHashCode = Me.lvSelectedMembers.GetHashCode Then
                DropListMember = CType(Me.lvSelectedMembers.GetItemAt(MousePoint.X, MousePoint.Y), ListViewItem)

                ' When no item lies under the pointer, the effect is left as it was. Dropping an
                ' item onto itself gives None.
                If DropListMember Is Nothing = False Then
                    If Not DraggedListMember.Index = DropListMember.Index Then
                        e.Effect = DragDropEffects.Move
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                End If
            End If

        Else
            MyDragStrings = TryCast(e.Data.GetData(System.Windows.Forms.DataFormats.StringFormat), String())
            MyDragString = ""

            ' Reset on every non-item drag-over, so a drag that carries no string array, or more
            ' than one string, leaves it empty.
            mvarFormatString = String.Empty

            If MyDragStrings Is Nothing = False Then
                If MyDragStrings.Length > 1 Then Exit Sub

                ' With exactly one element, the concatenation is just that element. For example, a
                ' single string equal to Level's full name gives Copy.
                For i = MyDragStrings.GetLowerBound(0) To MyDragStrings.GetUpperBound(0)
                    MyDragString = String.Concat(MyDragString, MyDragStrings(i))
                Next

                mvarFormatString = MyDragString

                Select Case MyDragString
                    Case GetType(Hierarchy).FullName
                        e.Effect = DragDropEffects.Copy
                    Case GetType(Level).FullName
                        e.Effect = DragDropEffects.Copy
                    Case GetType(Member).FullName
                        e.Effect = DragDropEffects.Copy
                    Case GetType(Measure).FullName
                        e.Effect = DragDropEffects.Copy
                    Case Else
                        e.Effect = DragDropEffects.None
                End Select
            End If
        End If

    End Sub

    Private Sub lvSelectedMembers_ItemChecked(ByVal MySender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)

        ' While mvarFirstPass is True, check changes do not re-run CheckSelectedMembers.
        If mvarFirstPass = True Then Exit Sub

        Me.CheckSelectedMembers()

    End Sub

    Private Sub lvSelectedMembers_ItemDrag(ByVal MySender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs)
        Me.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As System.EventArgs)

        Try
            ' Keeps the first column as wide as the control minus 16 pixels. Any exception, such
            ' as there being no column, is ignored.
            Me.lvSelectedMembers.Columns(0).Width = Me.lvSelectedMembers.Width - 16

        Catch ex As Exception

        End Try

    End Sub

    Private Sub lvSelectedMembers_MouseDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim mvarListMember As ListViewItem

        ' Cleared on each press, so Edit stays disabled unless the clicked item yields
        ' item-specific menu entries.
        mvarSelectedListMember = Nothing

        ' The menu is rebuilt from scratch on each mouse-down. Every command is disabled first and
        ' then re-enabled from the current state.
        Me.PopupMenu.Items.Clear()

        Me.MenuDelete.Enabled = False
        Me.MenuEditMember.Enabled = False
        Me.MenuCopyMembers.Enabled = False
        Me.MenuInvertSelection.Enabled = False
        Me.MenuSort.Enabled = False
        Me.MenuSelectAll.Enabled = False
        Me.MenuSelectNone.Enabled = False
        Me.MenuMoveUp.Enabled = False
        Me.MenuMoveDown.Enabled = False

        ' An empty or missing list returns with the popup still empty, so MouseUp shows nothing.
        If Me.lvSelectedMembers.Items Is Nothing Then
            Me.CheckSelectedMembers()
            Exit Sub
        End If

        If Me.lvSelectedMembers.Items.Count <= 0 Then
            Me.CheckSelectedMembers()
            Exit Sub
        End If

        mvarListMember = CType(Me.GetListViewItemAt(Me.lvSelectedMembers, e.X, e.Y), ListViewItem)

        If mvarListMember Is Nothing Then
            Me.CheckSelectedMembers()
            Exit Sub
        End If

        If mvarListMember.Tag Is Nothing Then
            Me.CheckSelectedMembers()
            Exit Sub
        End If

        ' Matches exact runtime types. A Tag of a derived or any other type adds no item-specific
        ' entries, though the standard commands below are still added.
        Select Case True
            Case mvarListMember.Tag.GetType() Is GetType(Hierarchy)
                Me.AddHierarchyToChartColumn(CType(mvarListMember.Tag, Hierarchy))
            Case mvarListMember.Tag.GetType() Is GetType(Member)
                Me.PrepareSelectedMemberMenus(CType(mvarListMember.Tag, Member), Nothing)
            Case mvarListMember.Tag.GetType() Is GetType(Level)
                Me.PrepareSelectedMemberMenus(CType(mvarListMember.Tag, Level), Nothing)
            Case mvarListMember.Tag.GetType() Is GetType(CVMember)
                Me.PrepareSelectedMemberMenus(CType(mvarListMember.Tag, CVMember))
            Case mvarListMember.Tag.GetType() Is GetType(CVRangeMember)
                Me.Dtm003Range(CType(mvarListMember.Tag, CVRangeMember))
            Case mvarListMember.Tag.GetType() Is GetType(CVTimeMember)
                Me.AddTimeDimentionLevels(CType(mvarListMember.Tag, CVTimeMember))
        End Select

        ' Only when the type handler above added entries is the clicked item remembered and a
        ' separator placed after those entries.
        If Me.PopupMenu.Items.Count > 0 Then
            mvarSelectedListMember = mvarListMember
            Me.PopupMenu.Items.Add(New ToolStripSeparator())
        End If

        If Me.lvSelectedMembers.Items.Count > 0 Then
            ' Select All is offered only when not every item is selected. With 3 items and 3
            ' selected it is off, and Invert Selection follows it.
            Me.MenuSelectAll.Enabled = Me.lvSelectedMembers.SelectedItems.Count < Me.lvSelectedMembers.Items.Count
        End If

        Me.MenuSort.Enabled = Me.lvSelectedMembers.Items.Count > 1
        Me.MenuSelectNone.Enabled = Me.lvSelectedMembers.SelectedItems.Count > 0
        Me.MenuDelete.Enabled = Me.lvSelectedMembers.Items.Count > 0
        Me.MenuEditMember.Enabled = Not mvarSelectedListMember Is Nothing
        Me.MenuCopyMembers.Enabled = Me.lvSelectedMembers.SelectedItems.Count > 0
        Me.MenuInvertSelection.Enabled = Me.MenuSelectAll.Enabled
        ' Move Up needs the clicked item to be below the first row. Move Down only requires some
        ' selection.
        Me.MenuMoveUp.Enabled = mvarListMember.Index > 0 And Me.lvSelectedMembers.Items.Count > 1
        Me.MenuMoveDown.Enabled = Me.lvSelectedMembers.SelectedItems.Count > 0

        ' The standard commands always come after any item-specific entries.
        Me.PopupMenu.Items.Add(Me.MenuDelete)
        Me.PopupMenu.Items.Add(Me.MenuSort)
        Me.PopupMenu.Items.Add(New ToolStripSeparator())
        Me.PopupMenu.Items.Add(Me.MenuSelectAll)
        Me.PopupMenu.Items.Add(Me.MenuSelectNone)
        Me.PopupMenu.Items.Add(New ToolStripSeparator())
        Me.PopupMenu.Items.Add(Me.MenuMoveUp)
        Me.PopupMenu.Items.Add(Me.MenuMoveDown)

        Me.CheckSelectedMembers()

    End Sub

    Private Sub lvSelectedMembers_MouseUp(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim mvarPoint As Point
        Dim mvarShowPopup As Boolean

        ' AndAlso skips the menu count check unless the right button was used.
        mvarShowPopup = e.Button = System.Windows.Forms.MouseButtons.Right AndAlso Me.PopupMenu.Items.Count > 0

        If mvarShowPopup = False Then Exit Sub

        mvarPoint = New Point(e.X, e.Y)
        ' The click point is in list-client coordinates and is converted to screen coordinates for
        ' the popup.
        Me.PopupMenu.Show(Me.lvSelectedMembers.PointToScreen(mvarPoint))

    End Sub


    Private Sub lvSelectedMembers_KeyDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim mvarEditFlag As Boolean

        ' The Delete key reuses the delete menu handler, passing Nothing as the sender.
        mvarEditFlag = e.KeyCode = Keys.Delete

        If mvarEditFlag = True Then
            Me.MenuDeleteMember_Click(Nothing, System.EventArgs.Empty)
        End If

    End Sub

#End Region

#End Region

#Region " Property Definitions "

#End Region

End Class
End Namespace
