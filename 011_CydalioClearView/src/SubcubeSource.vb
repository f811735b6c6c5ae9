' A borderless list control in detail view that holds subcube entries, and it stores each entry's
' ParserBuilder in the item's Tag. A right-click menu lets the user add, edit, delete, reorder and
' select these entries. New and edited builders come from the owner (IDesignOlapReport), and the
' owner's UpdateData(True) is called after each change to the list. MouseDown records the tagged
' item under the cursor and enables the matching menu entries, then MouseUp shows the menu, so
' InitialiseControlState must have created the menu before the first click. PrepareSelectedMembers
' copies the tagged builders, in list order, into the ParserBuilders collection.
Imports System.ComponentModel
Imports Cydalio.Common.Constants
Imports Cydalio.OlapParser

<System.ComponentModel.ToolboxItem(False)> _
Public Class SubcubeSource
	Inherits System.Windows.Forms.ListView
	Private mvarDataType As DataOlapReportEnum
	Private mvarDataHeader As System.Windows.Forms.ColumnHeader
	Private mvarOwner As IDesignOlapReport
	''' <summary>
	''' Set only by MouseDown and only when the item under the cursor has a Tag, and Edit acts on
	''' this item rather than on the current selection.
	''' </summary>
	Private mvarSelectedListMember As System.Windows.Forms.ListViewItem
	''' <summary>
	''' Created on first read of the ParserBuilders property and refilled by PrepareSelectedMembers.
	''' </summary>
	Private mvarParserBuilders As ParserBuilders

	Private PopupMenu As System.Windows.Forms.ContextMenuStrip
	Private WithEvents MenuAdd As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents MenuEdit As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents MenuSelectAll As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents MenuMoveUp As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents MenuMoveDown As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents MenuDelete As System.Windows.Forms.ToolStripMenuItem

	''' <summary>
	''' The owner's Caller must provide ImageList16 and implement IColorSchema, because
	''' AdjustColorSchema casts it at the end of construction.
	''' </summary>
	Public Sub New(ByRef MyOwner As IDesignOlapReport, ByVal MyDataType As DataOlapReportEnum)
		MyBase.New()
		Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
		mvarDataHeader = New ColumnHeader
		' This is the only column and it has no visible header, and Resize keeps its width tied to
		' the control's width.
		Columns.Add(mvarDataHeader)
		HeaderStyle = ColumnHeaderStyle.None
		mvarDataType = MyDataType
		BorderStyle = BorderStyle.None
		View = View.Details
		SmallImageList = MyOwner.Caller.ImageList16
		FullRowSelect = True
		AllowDrop = True
		mvarOwner = MyOwner
		MultiSelect = True
		AdjustColorSchema()
	End Sub

	<Browsable(False)> _
	Public ReadOnly Property Caller() As IPowerPanel
		Get
			' The cast fails at run time if the owner's Caller is not an IPowerPanel.
			Caller = CType(Me.Owner.Caller, IPowerPanel)
		End Get
	End Property

	<Browsable(False)> _
	Public ReadOnly Property Owner() As IDesignOlapReport
		Get
			Owner = mvarOwner
		End Get
	End Property

	<Browsable(False)> _
	Public Property DataType() As DataOlapReportEnum
		Get
				DataType = mvarDataType
		End Get
		Set(ByVal value As DataOlapReportEnum)
				mvarDataType = value
		End Set
	End Property

	Public ReadOnly Property ParserBuilders() As ParserBuilders
		Get
			If mvarParserBuilders Is Nothing Then
				mvarParserBuilders = New ParserBuilders
			End If
			ParserBuilders = mvarParserBuilders
		End Get
	End Property

	Public Sub AdjustColorSchema()
		Dim ColorSchema As ColorSchemaEnum
		' For a schema value not listed below, the current BackColor and ForeColor are left as
		' they are.
		ColorSchema = CType(Me.Owner.Caller, Cydalio.Common.IColorSchema).ColorSchema
		Select Case ColorSchema
			Case ColorSchemaEnum.Office2007Blue
				BackColor = SkinColorConstants.BackColor_Blue2007()
				ForeColor = SkinColorConstants.SANode_Blue_Root_ForeColor()
			Case ColorSchemaEnum.Office2007Silver
				ForeColor = SkinColorConstants.SANode_Silver_Root_ForeColor()
				BackColor = SkinColorConstants.BackColor_Silver2007()
			Case ColorSchemaEnum.Office2007Black
				BackColor = Color.FromArgb(128, 128, 128)
				ForeColor = Color.White
			Case ColorSchemaEnum.Office2010Blue
				ForeColor = SkinColorConstants.SANode_Blue_Root_ForeColor()
				BackColor = SkinColorConstants.BackColor_Blue2010()
			Case ColorSchemaEnum.Office2010Silver
				ForeColor = SkinColorConstants.SANode_Silver_Root_ForeColor()
				BackColor = SkinColorConstants.BackColor_Silver2010()
			Case ColorSchemaEnum.Office2010Black
				BackColor = Color.FromArgb(128, 128, 128)
				ForeColor = Color.White
		End Select
	End Sub

	Private Sub FunctionOlapReport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
		Dim SelectedItem As System.Windows.Forms.ListViewItem

		' Resetting first means that a click on empty space or on an untagged item leaves only Add
		' enabled and clears the remembered item.
		mvarSelectedListMember = Nothing
		MenuAdd.Enabled = True
		MenuEdit.Enabled = False
		MenuDelete.Enabled = False
		MenuMoveUp.Enabled = False
		MenuMoveDown.Enabled = False
		MenuSelectAll.Enabled = False

		If Items Is Nothing Then Exit Sub
		If Items.Count <= 0 Then Exit Sub

		' NodeHitTest returns Nothing unless the point lies inside an item's bounds.
		SelectedItem = CType(NodeHitTest(e.X, e.Y), System.Windows.Forms.ListViewItem)
		If SelectedItem Is Nothing Then Exit Sub

		If SelectedItem.Tag Is Nothing Then Exit Sub
		mvarSelectedListMember = SelectedItem

		' With three items, a click on index 0 enables Move Down but not Move Up, and a click on
		' index 2 enables Move Up but not Move Down.
		MenuEdit.Enabled = (Not mvarSelectedListMember Is Nothing)
		MenuSelectAll.Enabled = Items.Count > 1
		MenuDelete.Enabled = Items.Count > 0
		MenuMoveUp.Enabled = SelectedItem.Index > 0 AndAlso Items.Count > 1
		MenuMoveDown.Enabled = SelectedItem.Index < (Me.Items.Count - 1) AndAlso Items.Count > 1
	End Sub

	Private Sub DataOlapReport_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
		Dim p As System.Drawing.Point
		Dim NodeOver As Boolean
		' The menu is shown only for the right button and only once InitialiseControlState has
		' filled it.
		NodeOver = (e.Button = MouseButtons.Right AndAlso PopupMenu.Items.Count > 0)

		If NodeOver Then
			p = New System.Drawing.Point(e.X, e.Y)
			PopupMenu.Show(PointToScreen(p))
		End If
	End Sub

	Private Sub DataOlapReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		Try
			' The column is kept 24 pixels narrower than the control, and any error while setting
			' the width is ignored.
			Columns(0).Width = Width - 24
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' GetItemAt finds the row, and the bounds check then confirms the point falls inside that
	''' item's rectangle before the item is returned.
	''' </summary>
	Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As System.Windows.Forms.ListViewItem
		Dim r As System.Drawing.Rectangle
		Dim pt As System.Drawing.Point
		Dim c As System.Windows.Forms.ListViewItem
		Dim mvarNodeHitTest As System.Windows.Forms.ListViewItem

		c = CType(Me.GetItemAt(x, y), System.Windows.Forms.ListViewItem)
		If Not c Is Nothing Then
			pt = New System.Drawing.Point
			pt.X = x
			pt.Y = y
			r = c.Bounds
			If r.Contains(pt) Then
				mvarNodeHitTest = c
				Return mvarNodeHitTest
			End If
		End If
		mvarNodeHitTest = Nothing
		Return mvarNodeHitTest
	End Function

	Friend Sub InitialiseControlState()
		Dim Disable As Boolean
		' Each menu object is created only if it does not exist yet. The items are then added in
		' this display order: Add, Edit, Delete, Move Up/Down and Select All, grouped by
		' separators.
		Disable = PopupMenu Is Nothing
		If Disable Then
			PopupMenu = New ContextMenuStrip()
			PopupMenu.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
		End If
		Disable = MenuAdd Is Nothing
		If Disable Then MenuAdd = New ToolStripMenuItem("Add...")
		Disable = MenuEdit Is Nothing
		If Disable Then MenuEdit = New ToolStripMenuItem("Edit...")
		Disable = MenuSelectAll Is Nothing
		If Disable Then MenuSelectAll = New ToolStripMenuItem("Select All")
		Disable = MenuMoveUp Is Nothing
		If Disable Then MenuMoveUp = New ToolStripMenuItem("Move Up")
		Disable = MenuMoveDown Is Nothing
		If Disable Then MenuMoveDown = New ToolStripMenuItem("Move Down")
		Disable = MenuDelete Is Nothing
		If Disable Then MenuDelete = New ToolStripMenuItem("Delete")

		PopupMenu.Items.Add(MenuAdd)
		PopupMenu.Items.Add(MenuEdit)
		PopupMenu.Items.Add(New ToolStripSeparator())
		PopupMenu.Items.Add(MenuDelete)
		PopupMenu.Items.Add(New ToolStripSeparator())
		PopupMenu.Items.Add(MenuMoveUp)
		PopupMenu.Items.Add(MenuMoveDown)
		PopupMenu.Items.Add(New ToolStripSeparator())
		PopupMenu.Items.Add(MenuSelectAll)
	End Sub

	Friend Sub PrepareSelectedMembers()
		Dim li As System.Windows.Forms.ListViewItem
		' The collection is rebuilt from scratch in list order. Only tags whose runtime type is
		' exactly ParserBuilder are copied, so subclasses and other tags are skipped.
		ParserBuilders.Clear()
		Dim hasItems As Boolean
		hasItems = Items.Count > 0
		If hasItems Then
			For Each li In Items
				If Not li.Tag Is Nothing AndAlso li.Tag.GetType Is GetType(ParserBuilder) Then
					ParserBuilders.Add(CType(li.Tag, ParserBuilder))
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Each new entry gets the fixed caption "Subcube" and image 87 from the owner's 16-pixel image
	''' list.
	''' </summary>
	Friend Sub AddParserBuilder(ByVal MyParserBuilder As ParserBuilder)
		Dim LinkItem As System.Windows.Forms.ListViewItem
		LinkItem = New System.Windows.Forms.ListViewItem
		LinkItem.Text = "Subcube"
		LinkItem.Tag = MyParserBuilder
		LinkItem.ImageIndex = 87
		Items.Add(LinkItem)
	End Sub

	Private Sub MenuAdd_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuAdd.Click
		Dim MyParserBuilder As ParserBuilder
		' If the owner returns Nothing, nothing is added and the owner is not notified.
		MyParserBuilder = mvarOwner.GetParserBuilder()
		If (MyParserBuilder Is Nothing) Then Return
		AddParserBuilder(MyParserBuilder)
		mvarOwner.UpdateData(True)
	End Sub

	Private Sub MenuEdit_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuEdit.Click
		Dim MyValuePath As ParserBuilder
		If mvarSelectedListMember Is Nothing Then Exit Sub
		If mvarSelectedListMember.Tag Is Nothing Then Exit Sub
		If Not mvarSelectedListMember.Tag.GetType Is GetType(ParserBuilder) Then Exit Sub
		MyValuePath = CType(mvarSelectedListMember.Tag, Cydalio.OlapParser.ParserBuilder)

		Dim MyNewValuePath As ParserBuilder
		' The owner receives the current builder and returns its replacement. Nothing leaves the
		' item's text and tag unchanged.
		MyNewValuePath = CType(mvarOwner.EditParserBuilder(MyValuePath), ParserBuilder)
		If (MyNewValuePath Is Nothing) Then Exit Sub

		' A successful edit relabels the item and swaps its Tag for the returned builder instead
		' of changing the old builder.
		mvarSelectedListMember.Text = "SubCube"
		mvarSelectedListMember.Tag = MyNewValuePath
		mvarOwner.UpdateData(True)
	End Sub

	Private Sub OnMenuDelete(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuDelete.Click
		Dim li As System.Windows.Forms.ListViewItem
		' Every selected item is removed, not only the one that was right-clicked. Drawing is
		' suspended while the removals run.
		Me.BeginUpdate()
		Try
			If Items Is Nothing Then Return
			If Items.Count <= 0 Then Return
			If SelectedItems.Count > 0 Then
				For Each li In SelectedItems
					Items.Remove(li)
				Next
			End If
		Catch ex As Exception
		End Try
		Me.EndUpdate()
		mvarOwner.UpdateData(True)
	End Sub

	Private Sub MenuSelectAll_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuSelectAll.Click
		Dim li As System.Windows.Forms.ListViewItem
		Try
			If Items Is Nothing Then Return
			If Items.Count <= 0 Then Return
			' Marks every row as selected, and any error along the way is ignored.
			For Each li In Items
				li.Selected = True
			Next
		Catch ex As Exception
		End Try
	End Sub

	Private Sub MenuMoveDown_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuMoveDown.Click
		MoveUpDown(False)
	End Sub

	Private Sub MenuMoveUp_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuMoveUp.Click
		MoveUpDown(True)
	End Sub

	''' <summary>
	''' Acts only when exactly one item is selected: a clone of that item goes back in one position
	''' higher or lower and the original is removed. For example, with four items, moving index 2 up
	''' removes it and inserts the clone at index 1, while moving index 1 down inserts the clone at
	''' index 2, after the item that followed it.
	''' </summary>
	Private Sub MoveUpDown(ByVal MoveUp As Boolean)
		Dim li As System.Windows.Forms.ListViewItem
		Dim ndx As Integer
		Dim lic As Object
		Dim enough As Boolean
		enough = (SelectedItems.Count = 1)
		If enough Then
			lic = SelectedItems.Item(0).Clone
			ndx = SelectedItems.Item(0).Index
			Items.Remove(SelectedItems.Item(0))

			If MoveUp Then
				li = Items.Insert((ndx - 1), CType(lic, System.Windows.Forms.ListViewItem))
			Else
				li = Items.Insert((ndx + 1), CType(lic, System.Windows.Forms.ListViewItem))
			End If
		End If
		' The owner is notified even when the selection count was not one and nothing moved.
		mvarOwner.UpdateData(True)
	End Sub
End Class
