' CommentExplorer: members its own code uses and no file of the first commit holds.

Partial Public Class CommentExplorer

    ' Hands the menu strip's items (made by InitializeComponent) to their handlers (called by New).
    Private Sub PreparePowerMenus()
        AddHandler TSButtonNew.Click, AddressOf TSButtonNew_Click
        AddHandler TSButtonOpen.Click, AddressOf TSButtonOpen_Click
        AddHandler TSButtonSave.Click, AddressOf OnTSButtonSave
        AddHandler TSButtonFont.Click, AddressOf TSButtonFont_Click
        AddHandler TSButtonColor.Click, AddressOf TSButtonColor_Click
        AddHandler TSButtonLeft.Click, AddressOf TSButtonLeft_Click
        AddHandler TSButtonMiddle.Click, AddressOf TSButtonMiddle_Click
        AddHandler TSButtonRight.Click, AddressOf TSButtonRight_Click
        AddHandler TSButtonBold.Click, AddressOf TSButtonBold_Click
        AddHandler TSButtonItalic.Click, AddressOf TSButtonItalic_Click
        AddHandler TSButtonUnderline.Click, AddressOf TSButtonUnderline_Click
        AddHandler TSButtonInserImage.Click, AddressOf TSButtonInserImage_Click
        AddHandler MenuIndentNone.Click, AddressOf MenuIndentNone_Click
        AddHandler MenuIndent5.Click, AddressOf MenuIndent5_Click
        AddHandler MenuIndent10.Click, AddressOf MenuIndent10_Click
        AddHandler MenuIndent15.Click, AddressOf MenuIndent15_Click
        AddHandler MenuIndent20.Click, AddressOf MenuIndent20_Click
        AddHandler MenuIndent25.Click, AddressOf MenuIndent25_Click
        AddHandler MenuBulletsAdd.Click, AddressOf MenuBulletsAdd_Click
        AddHandler MenuBulletsRemove.Click, AddressOf MenuBulletsRemove_Click
    End Sub

    ' A menu strip button shows the icon it is given.
    Private Sub PrepareToolButton(ByVal MyButton As ToolStripItem, ByVal MyIcon As Icon)
        MyButton.Image = MyIcon.ToBitmap()
    End Sub

    ' A context menu item shows the icon it is given.
    Private Sub PrepareMenuItem(ByVal MyItem As ToolStripItem, ByVal MyIcon As Icon)
        MyItem.Image = MyIcon.ToBitmap()
    End Sub

    ' The current pivot table's cell notes (the grid's Add Cell note), listed under the comments: each note's
    ' cell and text; its menu edits the picked note through the window's note dialog, as the grid's Edit Cell note asks
    ' for it (EditComments), or removes it. No piece of the explorer holds such a list.
    Friend WithEvents ListCellNotes As ListView
    Private WithEvents MenuEditCellNote As ToolStripMenuItem
    Private WithEvents MenuRemoveCellNote As ToolStripMenuItem

    ' Makes the notes' list (called by New).
    Private Sub PrepareCellNotes()
        Me.ListCellNotes = New ListView() With {.Name = "ListCellNotes", .Dock = DockStyle.Bottom, .Height = 90, .View = View.Details, .FullRowSelect = True, .HideSelection = False, .MultiSelect = False}
        Me.ListCellNotes.Columns.Add("Cell", 140)
        Me.ListCellNotes.Columns.Add("Note", 160)
        Me.MenuEditCellNote = New ToolStripMenuItem("Edit Cell note...") With {.Name = "MenuEditCellNote"}
        Me.MenuRemoveCellNote = New ToolStripMenuItem("Remove Cell note...") With {.Name = "MenuRemoveCellNote"}
        Me.ListCellNotes.ContextMenuStrip = New ContextMenuStrip()
        Me.ListCellNotes.ContextMenuStrip.Items.AddRange({Me.MenuEditCellNote, Me.MenuRemoveCellNote})
        Me.Controls.Add(Me.ListCellNotes)
    End Sub

    ' Lists the notes of the current pivot table, each with its cell's members and its text.
    Friend Sub ShowCellNotes()
        Me.ListCellNotes.Items.Clear()
        Dim MyTable As Cydalio.Win.OLAP.AdomdPivotTable = TryCast(Me.Caller.PivotTable, Cydalio.Win.OLAP.AdomdPivotTable)
        If MyTable Is Nothing OrElse MyTable.PivotData Is Nothing Then Exit Sub
        Using MyText As New RichTextBox()
            For Each MyNote As Cydalio.Olap.Data.PivotCellNote In MyTable.PivotData.PivotCellNotes
                If MyNote.Comments.StartsWith("{\rtf") Then MyText.Rtf = MyNote.Comments Else MyText.Text = MyNote.Comments
                Me.ListCellNotes.Items.Add(New ListViewItem({MyTable.GetCellMembersCaption(MyNote.Row, MyNote.Col), MyText.Text.Trim()}) With {.Tag = MyNote})
            Next
        End Using
    End Sub

    Private Sub OnCellNoteMenu(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuEditCellNote.Click, MenuRemoveCellNote.Click
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = Me.Caller.PivotTable
        If MyTable Is Nothing OrElse Me.ListCellNotes.SelectedItems.Count = 0 Then Exit Sub
        Dim MyNote As Cydalio.Olap.Data.PivotCellNote = CType(Me.ListCellNotes.SelectedItems(0).Tag, Cydalio.Olap.Data.PivotCellNote)
        If MySender Is Me.MenuEditCellNote Then
            Me.Caller.OnPivotTableEvents(MyTable, Cydalio.Win.OLAP.PivotTableEvents.EditComments, CObj(MyNote))
        Else
            MyTable.PivotData.PivotCellNotes.Remove(MyNote)
            MyTable.SetCellStyle(MyNote.Row, MyNote.Col, MyTable.Styles("DataStyle"))
        End If
        Me.ShowCellNotes()
    End Sub

    ' Tells the user why the menus could not be prepared.
    Private Sub PublishError(ByVal MyException As Exception)
        MessageBox.Show(MyException.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
