' A borderless, single-column details ListView that holds parser functions: each item's Tag
' carries an OlapParser.ParserFunction, and its text shows the function name followed by its
' template in parentheses. A right-click context menu adds, edits, deletes, reorders and selects
' entries. Adding and editing hand off to the owning DialogDesignHierarchy, which supplies or
' returns the function objects, and changes to the list are followed by a call to the caller's
' UpdateData. The mouse-down handler records the item under the cursor and sets which menu entries
' are enabled, and the mouse-up handler shows the menu. InitialiseControlState has to run before
' any mouse handling, because those handlers use the menu fields it creates;
' PrepareSelectedMembers rebuilds the ParserFunctions collection from the items in list order.
Namespace Win.OLAP.Source

#Region "ParserFunctionSource"

    ''' <summary>
    ''' Setting ToolboxItem to False keeps the control out of the designer toolbox, so it is only
    ''' created in code by the hierarchy dialog.
    ''' </summary>
    <System.ComponentModel.ToolboxItem(False)> _
Public Class ParserFunctionSource

        Inherits ListView

        ''' <summary>
        ''' The only column in the view; the Resize handler keeps it 24 pixels narrower than the
        ''' control.
        ''' </summary>
        Private mvarDataHeader As ColumnHeader
        Private mvarParserFunctions As OlapParser.ParserFunctions
        ''' <summary>
        ''' The item found under the cursor by the last mouse-down, or Nothing; OnMenuEdit acts on
        ''' this item rather than on SelectedItems.
        ''' </summary>
        Private mvarSelectedListMember As ListViewItem
        ''' <summary>
        ''' The owning dialog, which supplies the image list, creates and edits functions, and is
        ''' told through UpdateData whenever the list changes.
        ''' </summary>
        Private mvarCaller As DialogDesignHierarchy

        Public Sub New(ByVal MyCaller As DialogDesignHierarchy)
            MyBase.New()

            MyBase.Font = New Drawing.Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
            mvarDataHeader = New ColumnHeader
            MyBase.Columns.Add(mvarDataHeader)
            MyBase.HeaderStyle = ColumnHeaderStyle.None
            Me.BorderStyle = BorderStyle.None
            MyBase.View = View.Details
            mvarCaller = MyCaller
            ' Item image indexes, such as 87 in OnMenuAdd, refer to the caller's 16-pixel image
            ' list.
            MyBase.SmallImageList = MyCaller.ImageList16
            MyBase.FullRowSelect = True
            MyBase.AllowDrop = True
            MyBase.MultiSelect = True
        End Sub

#Region "Public Properties"

        ''' <summary>
        ''' Created on first access and left empty until PrepareSelectedMembers fills it from the
        ''' list items.
        ''' </summary>
        Public ReadOnly Property ParserFunctions() As OlapParser.ParserFunctions
            Get
                If mvarParserFunctions Is Nothing Then
                    mvarParserFunctions = New OlapParser.ParserFunctions
                End If
                Return mvarParserFunctions
            End Get
        End Property

        Public ReadOnly Property Caller() As DialogDesignHierarchy
            Get
                Return mvarCaller
            End Get
        End Property

#End Region

#Region "Events"

        ''' <summary>
        ''' Runs on every button press, so the menu state always reflects the latest click;
        ''' everything except Add starts disabled and is re-enabled only when a tagged item was hit.
        ''' </summary>
        Private Sub FunctionOlapReport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
            Dim ClickedItem As ListViewItem

            mvarSelectedListMember = Nothing

            With Me
                MenuAdd.Enabled = True
                MenuEdit.Enabled = False
                MenuDelete.Enabled = False
                MenuMoveUp.Enabled = False
                MenuMoveDown.Enabled = False
                MenuSelectAll.Enabled = False

                If .Items Is Nothing Then
                    UpdateButtonStatus()
                    Exit Sub

                ElseIf .Items.Count <= 0 Then
                    UpdateButtonStatus()
                    Exit Sub

                End If

                ' Clicks on empty space below the last row return Nothing here, which leaves only
                ' Add enabled.
                ClickedItem = NodeHitTest(e.X, e.Y)

                If ClickedItem Is Nothing Then
                    UpdateButtonStatus()
                    Exit Sub

                ElseIf ClickedItem.Tag Is Nothing Then
                    ' Items without a Tag are treated as if no item had been clicked.
                    UpdateButtonStatus()
                    Exit Sub

                Else
                    mvarSelectedListMember = ClickedItem
                    MenuEdit.Enabled = Not mvarSelectedListMember Is Nothing
                    MenuSelectAll.Enabled = .Items.Count > 1
                    MenuDelete.Enabled = .Items.Count > 0
                    ' With three items, a click on index 0 disables Move Up, and a click on index
                    ' 2 disables Move Down because 2 >= 3 - 1; with one item, both stay disabled.
                    MenuMoveUp.Enabled = If(ClickedItem.Index <= 0 OrElse .Items.Count <= 1, False, True)
                    MenuMoveDown.Enabled = If(ClickedItem.Index >= (.Items.Count - 1) OrElse .Items.Count <= 1, False, True)
                End If

            End With

        End Sub

        ''' <summary>
        ''' The menu opens at the cursor, converted from client to screen coordinates, and only
        ''' after InitialiseControlState has filled it with items.
        ''' </summary>
        Private Sub DataOlapReport_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
            If e.Button = MouseButtons.Right Then
                Dim Pos As Point
                If PopupMenu.Items.Count > 0 Then
                    Pos = New Point(e.X, e.Y)
                    PopupMenu.Show(PointToScreen(Pos))
                End If
            End If
        End Sub

        Private Sub DataOlapReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
            Try
                ' Exceptions are swallowed so that a resize can never fail.
                MyBase.Columns(0).Width = MyBase.Width - 24
            Catch ex As Exception

            End Try
        End Sub

#End Region

#Region "Private Functions"

        Private Sub UpdateButtonStatus()
        End Sub

        ''' <summary>
        ''' Returns the item only when GetItemAt finds one and that item's Bounds contain the point;
        ''' both early exits return Nothing, the function's default value.
        ''' </summary>
        Private Function NodeHitTest(ByVal x As Integer, _
                                     ByVal y As Integer) As Windows.Forms.ListViewItem
            Dim ptTest As System.Drawing.Point
            Dim boResult As Boolean
            Dim itResult As ListViewItem

            itResult = GetItemAt(x, y)

            If itResult Is Nothing Then
                Exit Function
            End If

            ptTest = New System.Drawing.Point()
            ptTest.X = x
            ptTest.Y = y

            boResult = itResult.Bounds.Contains(ptTest)

            If Not boResult Then
                Exit Function
            End If

            Return itResult

        End Function

#End Region

#Region "Menu Functions"

        Private PopupMenu As ContextMenuStrip
        Private WithEvents MenuAdd As ToolStripMenuItem
        Private WithEvents MenuEdit As ToolStripMenuItem
        Private WithEvents MenuSelectAll As ToolStripMenuItem
        Private WithEvents MenuMoveUp As ToolStripMenuItem
        Private WithEvents MenuMoveDown As ToolStripMenuItem
        Private WithEvents MenuDelete As ToolStripMenuItem

        ''' <summary>
        ''' Builds the context menu; the Nothing checks ensure that each menu object is created only
        ''' once.
        ''' </summary>
        Friend Sub InitialiseControlState()
            With Me

                If PopupMenu Is Nothing Then
                    PopupMenu = New ContextMenuStrip
                    PopupMenu.Font = New Drawing.Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
                End If

                If MenuAdd Is Nothing Then
                    Me.MenuAdd = New ToolStripMenuItem("Add...")
                End If

                If MenuEdit Is Nothing Then
                    Me.MenuEdit = New ToolStripMenuItem("Edit...")
                End If

                If MenuSelectAll Is Nothing Then
                    Me.MenuSelectAll = New ToolStripMenuItem("Select All")
                End If

                If MenuMoveUp Is Nothing Then
                    Me.MenuMoveUp = New ToolStripMenuItem("Move Up")
                End If

                If MenuMoveDown Is Nothing Then
                    Me.MenuMoveDown = New ToolStripMenuItem("Move Down")
                End If

                If MenuDelete Is Nothing Then
                    Me.MenuDelete = New ToolStripMenuItem("Delete")
                End If

                ' Menu layout: Add and Edit, then Delete, then the two move entries, then Select
                ' All, each group split by a separator.
                PopupMenu.Items.Add(MenuAdd)
                PopupMenu.Items.Add(MenuEdit)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuDelete)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuMoveUp)
                PopupMenu.Items.Add(MenuMoveDown)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(MenuSelectAll)

            End With

        End Sub

        ''' <summary>
        ''' Clears ParserFunctions and refills it in display order, so any reordering done in the
        ''' list carries into the collection.
        ''' </summary>
        Friend Sub PrepareSelectedMembers()
            Dim Item As ListViewItem

            With Me
                .ParserFunctions.Clear()

                If .Items.Count > 0 Then

                    For Each Item In .Items
                        ' The exact-type comparison skips items whose Tag is any other type,
                        ' including a type derived from ParserFunction.
                        If Not Item.Tag Is Nothing AndAlso Item.Tag.GetType Is GetType(OlapParser.ParserFunction) Then
                            .ParserFunctions.Add(CType(Item.Tag, OlapParser.ParserFunction))
                        End If
                    Next

                End If
            End With
        End Sub

        Private Sub OnMenuAdd(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles MenuAdd.Click
            ' An empty string is passed to the caller; a Nothing result leaves the list unchanged
            ' and skips UpdateData.
            Dim mvarParserFunction As OlapParser.ParserFunction = mvarCaller.GetParserFunction("")
            Dim NewListMember As ListViewItem

            If mvarParserFunction Is Nothing Then
                Exit Sub
            End If

            NewListMember = New ListViewItem
            ' A function named F whose template is T is shown as "F  (T)", with two spaces before
            ' the parenthesis; OnMenuEdit builds the same format.
            NewListMember.Text = mvarParserFunction.FunctionName & "  (" & mvarParserFunction.GetFunctionTemplate() & ")"
            NewListMember.Tag = mvarParserFunction
            NewListMember.ImageIndex = 87

            Me.Items.Add(NewListMember)

            mvarCaller.UpdateData()
        End Sub

        Private Sub OnMenuEdit(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles MenuEdit.Click
            Dim UpdatedParserFunction As OlapParser.ParserFunction
            Dim mvarParserFunction As OlapParser.ParserFunction

            If mvarSelectedListMember Is Nothing Then
                Exit Sub

            ElseIf mvarSelectedListMember.Tag Is Nothing Then
                Exit Sub

            ElseIf Not mvarSelectedListMember.Tag.GetType Is GetType(OlapParser.ParserFunction) Then
                Exit Sub

            End If

            ' Reaching this point means the Tag is exactly a ParserFunction, so the cast cannot
            ' fail.
            mvarParserFunction = CType(mvarSelectedListMember.Tag, OlapParser.ParserFunction)

            UpdatedParserFunction = mvarCaller.EditParserFunction(mvarParserFunction)

            If UpdatedParserFunction Is Nothing Then
                Exit Sub
            End If

            mvarSelectedListMember.Text = UpdatedParserFunction.FunctionName & "  (" & UpdatedParserFunction.GetFunctionTemplate() & ")"
            ' The item keeps its position, but its Tag is replaced by the object the caller
            ' returned, which may be a different instance.
            mvarSelectedListMember.Tag = UpdatedParserFunction

            mvarCaller.UpdateData()

        End Sub

        Private Sub OnMenuDelete(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles MenuDelete.Click
            Dim Item As ListViewItem

            ' BeginUpdate suppresses redrawing while several items are removed.
            Me.BeginUpdate()

            Try
                If Me.Items Is Nothing Then
                    Exit Sub
                ElseIf Me.Items.Count <= 0 Then
                    Exit Sub
                ElseIf Me.SelectedItems.Count > 0 Then

                    ' Removes every selected item, not just the one under the cursor.
                    For Each Item In Me.SelectedItems
                        Me.Items.Remove(Item)
                    Next

                End If

            Catch ex As Exception

            End Try

            Me.EndUpdate()
            mvarCaller.UpdateData()
        End Sub

        ''' <summary>
        ''' Selects every item, which then lets Delete act on the whole list.
        ''' </summary>
        Private Sub OnMenuSelectAll(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles MenuSelectAll.Click
            Dim Item As ListViewItem

            Try
                If Me.Items Is Nothing Then
                    Exit Sub
                ElseIf Me.Items.Count <= 0 Then
                    Exit Sub
                Else

                    For Each Item In Me.Items
                        Item.Selected = True
                    Next

                End If

            Catch ex As Exception
                Exit Sub

            End Try
        End Sub

        Private Sub OnMenuMoveDown(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles MenuMoveDown.Click
            MoveUpDown(False)
        End Sub

        Private Sub OnMenuMoveUp(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles MenuMoveUp.Click
            MoveUpDown(True)
        End Sub

        ''' <summary>
        ''' Moves the single selected item one place by cloning it, removing the original and
        ''' inserting the clone at the old index plus or minus one; with several or no items
        ''' selected, nothing moves.
        ''' </summary>
        Private Sub MoveUpDown(ByVal MoveUp As Boolean)
            Const DELTA As Integer = 1
            Dim x As Integer
            Dim y As ListViewItem
            Dim ControlItems As Object

            With Me
                If .SelectedItems.Count = 1 Then
                    ControlItems = .SelectedItems(0).Clone
                    x = .SelectedItems(0).Index
                    ' After the removal, later items shift down by one: for example, moving index
                    ' 2 up inserts the clone at index 1, and moving index 1 down in four items
                    ' inserts it at index 2, after the item that was there.
                    .Items.Remove(.SelectedItems(0))

                    If MoveUp Then
                        ' Index 0 is kept out of this path by the mouse-down handler, which
                        ' disables Move Up for the first row.
                        y = .Items.Insert((x - DELTA), CType(ControlItems, ListViewItem))
                    Else
                        y = .Items.Insert((x + DELTA), CType(ControlItems, ListViewItem))
                    End If
                End If

                ' Called whether or not an item actually moved.
                mvarCaller.UpdateData()
            End With

        End Sub

#End Region


    End Class

#End Region

End Namespace
