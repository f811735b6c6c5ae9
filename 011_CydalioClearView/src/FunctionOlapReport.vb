' Shows an OLAP report's parser functions as a borderless single-column list. Each row shows a
' function's name and template, and the ParserFunction object itself sits in the row's Tag. Adding
' and editing go through the owner's GetParserFunction and EditParserFunction, and each menu
' action that changes the list then calls the owner's UpdateData(True). InitialiseControlState
' must build the context menu before the mouse handlers run, because MouseDown and MouseUp use the
' menu items and PopupMenu without checking them. MouseDown records the clicked row and enables
' commands for it, and MouseUp then shows the menu.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.OlapParser
Imports Cydalio.OlapServer
Imports Cydalio.PowerPanels

<System.ComponentModel.ToolboxItem(False)> _
Public Class FunctionOlapReport
    Inherits ListView

    Private mvarDataType As DataOlapReportEnum
    Private mvarDataHeader As ColumnHeader
    Private mvarOwner As IDesignOlapReport
    ''' <summary>
    ''' Row under the cursor at the last mouse down, but only if that row had a Tag; otherwise
    ''' Nothing. MenuEdit_Click reads it.
    ''' </summary>
    Private mvarSelectedListMember As ListViewItem
    ''' <summary>
    ''' Created lazily by the ParserFunctions property and refilled by PrepareSelectedMembers.
    ''' </summary>
    Private mvarParserFunctions As ParserFunctions
    Private PopupMenu As ContextMenuStrip
    Private WithEvents MenuAdd As ToolStripMenuItem
    Private WithEvents MenuEdit As ToolStripMenuItem
    Private WithEvents MenuSelectAll As ToolStripMenuItem
    Private WithEvents MenuMoveUp As ToolStripMenuItem
    Private WithEvents MenuMoveDown As ToolStripMenuItem
    Private WithEvents MenuDelete As ToolStripMenuItem

#Region " Constructors "
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Sub New(ByRef MyOwner As IDesignOlapReport, ByVal MyDataType As DataOlapReportEnum)
        MyBase.New()
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
        mvarDataHeader = New ColumnHeader
        Me.Columns.Add(Me.mvarDataHeader)
        Me.HeaderStyle = ColumnHeaderStyle.None
        Me.mvarDataType = MyDataType
        Me.BorderStyle = BorderStyle.None
        Me.View = View.Details
        Me.SmallImageList = MyOwner.Caller.ImageList16
        Me.FullRowSelect = True
        Me.AllowDrop = True
        Me.mvarOwner = MyOwner
        Me.MultiSelect = True

        ' Must run after mvarOwner is assigned above, because AdjustColorSchema reads
        ' Owner.Caller.
        AdjustColorSchema()

    End Sub


#End Region

#Region " Properties "
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Caller() As IPowerPanel
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Get
            Return Owner.Caller
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Owner() As IDesignOlapReport
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Get
            Return mvarOwner
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property DataType() As DataOlapReportEnum
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Get
            Return mvarDataType
        End Get
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Set(ByVal value As DataOlapReportEnum)
            mvarDataType = value

        End Set
    End Property
    ''' <summary>
    ''' The collection is created on first read and never replaced afterwards, so a reference taken
    ''' earlier still sees the contents that PrepareSelectedMembers writes later.
    ''' </summary>
    Public ReadOnly Property ParserFunctions() As ParserFunctions
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Get
            If mvarParserFunctions Is Nothing Then
                mvarParserFunctions = New ParserFunctions
            End If
            Return mvarParserFunctions
        End Get
    End Property
#End Region

#Region " Public Methods "
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Sub AdjustColorSchema()

        ' The caller's colour schema is read as an integer from 0 to 5. Schemas 2 and 5 both give
        ' a grey background with white text, and any other value leaves the current colours
        ' unchanged.
        Select Case CType(Owner.Caller.ColorSchema, Integer)
            Case 0
                Me.BackColor = SkinColorConstants.BackColor_Blue2007
                Me.ForeColor = SkinColorConstants.SANode_Blue_Root_ForeColor
            Case 1
                Me.ForeColor = SkinColorConstants.SANode_Silver_Root_ForeColor
                Me.BackColor = SkinColorConstants.BackColor_Silver2007
            Case 2
                Me.BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
                Me.ForeColor = Color.White
            Case 3
                Me.ForeColor = SkinColorConstants.SANode_Blue_Root_ForeColor
                Me.BackColor = SkinColorConstants.BackColor_Blue2010
            Case 4
                Me.ForeColor = SkinColorConstants.SANode_Silver_Root_ForeColor
                Me.BackColor = SkinColorConstants.BackColor_Silver2010
            Case 5
                Me.BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
                Me.ForeColor = Color.White
        End Select

    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Friend Sub InitialiseControlState()

        ' Each object is created only when it is still Nothing, so the WithEvents fields keep the
        ' same items and their Handles wiring stays attached.
        If PopupMenu Is Nothing Then
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New System.Drawing.Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
        End If

        'Main PowerPanel menu
        If MenuAdd Is Nothing Then
            MenuAdd = New ToolStripMenuItem("Add...")
        End If
        If MenuEdit Is Nothing Then
            MenuEdit = New ToolStripMenuItem("Edit...")
        End If
        If MenuSelectAll Is Nothing Then
            MenuSelectAll = New ToolStripMenuItem("Select All")
        End If
        If MenuMoveUp Is Nothing Then
            MenuMoveUp = New ToolStripMenuItem("Move Up")
        End If
        If MenuMoveDown Is Nothing Then
            MenuMoveDown = New ToolStripMenuItem("Move Down")
        End If
        If MenuDelete Is Nothing Then
            MenuDelete = New ToolStripMenuItem("Delete")
        End If

        'add the menu items to the context menu
        PopupMenu.Items.Add(Me.MenuAdd)
        PopupMenu.Items.Add(Me.MenuEdit)
        PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        PopupMenu.Items.Add(Me.MenuDelete)
        PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        PopupMenu.Items.Add(Me.MenuMoveUp)
        PopupMenu.Items.Add(Me.MenuMoveDown)
        PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        PopupMenu.Items.Add(Me.MenuSelectAll)

    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Sub PrepareSelectedMembers()
        ' The collection is cleared first so that it reflects only the rows present now. Despite
        ' the method's name, every row holding a ParserFunction is copied in list order, whether
        ' it is selected or not.
        ParserFunctions.Clear()
        'If Has Selected Members
        Dim MyHasSelection As Boolean = Me.Items.Count > 0
        'set the selected memebr colleciton
        If MyHasSelection Then
            For Each MyItem As ListViewItem In Me.Items
                Dim HasTag As Boolean
                'is this a parser function
                HasTag = MyItem.Tag IsNot Nothing AndAlso MyItem.Tag.GetType Is GetType(ParserFunction)
                If HasTag Then
                    ParserFunctions.Add(MyItem.Tag)
                End If
            Next
        End If
    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Sub AddParserFunction(ByVal MyFunction As ParserFunction)
        Dim MyItem As ListViewItem = New ListViewItem
        'add member
        MyItem.Text = MyFunction.FunctionName & "  (" & MyFunction.GetFunctionTemplate & ")"
        MyItem.Tag = MyFunction
        ' This index points into the image list assigned in the constructor.
        MyItem.ImageIndex = 87
        Me.Items.Add(MyItem)
    End Sub
#End Region

#Region " Private Menu Event Handlers "

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub MenuAdd_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuAdd.Click
        ' If the owner returns Nothing, the method exits before anything changes, so neither the
        ' list nor the owner's data is touched.
        Dim MyFunction As ParserFunction = mvarOwner.GetParserFunction("")
        Dim HasFunction As Boolean = MyFunction Is Nothing
        If HasFunction Then Return
        AddParserFunction(MyFunction)
        mvarOwner.UpdateData(True)
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub MenuEdit_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuEdit.Click
        Dim MyFunction As ParserFunction = Nothing
        Dim MyOldFunction As ParserFunction = Nothing
        ' Editing only goes ahead when MouseDown recorded a row whose Tag is exactly a
        ' ParserFunction. Each failed check returns without calling the owner.
        Dim HasFunction As Boolean = mvarSelectedListMember Is Nothing
        If HasFunction Then Return
        HasFunction = mvarSelectedListMember.Tag Is Nothing
        If HasFunction Then Return
        Dim IsNotFunction As Boolean = mvarSelectedListMember.Tag.GetType IsNot GetType(ParserFunction)
        If IsNotFunction Then Return
        MyOldFunction = DirectCast(mvarSelectedListMember.Tag, ParserFunction)
        MyFunction = mvarOwner.EditParserFunction(MyOldFunction)
        HasFunction = MyFunction Is Nothing
        If HasFunction Then Return
        ' The text and Tag are replaced in place, so the edited function keeps its position in the
        ' list.
        mvarSelectedListMember.Text = MyFunction.FunctionName & "  (" & MyFunction.GetFunctionTemplate & ")"
        mvarSelectedListMember.Tag = MyFunction
        mvarOwner.UpdateData(True)
    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub OnMenuDelete(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuDelete.Click
        ' Painting is suspended while the selected rows are removed, and any exception raised
        ' during removal is swallowed.
        Me.BeginUpdate()
        Try
            If Me.Items Is Nothing Then Return
            If Me.Items.Count <= 0 Then Return
            If SelectedItems.Count > 0 Then
                For Each MyItem As ListViewItem In SelectedItems
                    Me.Items.Remove(MyItem)
                Next
            End If
        Catch ex As Exception
            'just ignor
        End Try
        Me.EndUpdate()
        ' The owner is told to refresh after the list has changed.
        mvarOwner.UpdateData(True)
    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub MenuSelectAll_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuSelectAll.Click

        ' Every row is marked selected, and any exception is ignored.
        Try
            If Me.Items Is Nothing Then Return
            If Me.Items.Count <= 0 Then Return

            For Each MyItem As ListViewItem In Me.Items
                MyItem.Selected = True
            Next

        Catch ex As Exception
            'ignore
        End Try

    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub MenuMoveDown_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuMoveDown.Click
        MoveUpDown(False)
    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub MenuMoveUp_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuMoveUp.Click
        MoveUpDown(True)
    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub MoveUpDown(ByVal MoveUp As Boolean)
        Dim MySelectedItem As Object
        Dim MyIndex As Integer
        Dim HasSingleSelection As Boolean
        Dim MyNewItem As ListViewItem
        'If Has Selected [Field]
        HasSingleSelection = Me.SelectedItems.Count = 1
        'for now we move a single field
        If HasSingleSelection Then
            MySelectedItem = Me.SelectedItems(0).Clone
            MyIndex = Me.SelectedItems(0).Index
            Me.Items.Remove(Me.SelectedItems(0))
            Select Case MoveUp
                Case True
                    MyNewItem = Me.Items.Insert(MyIndex - 1, CType(MySelectedItem, ListViewItem))
                Case False
                    MyNewItem = Me.Items.Insert(MyIndex + 1, CType(MySelectedItem, ListViewItem))
            End Select
        End If
        mvarOwner.UpdateData(True)
    End Sub
#End Region

#Region " Private Methods "
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub FunctionOlapReport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        Dim MyPreviousNode As ListViewItem
        Dim NoSelection As Boolean

        'reset the selection and the menu commands
        mvarSelectedListMember = Nothing
        Me.MenuAdd.Enabled = True
        Me.MenuEdit.Enabled = False
        Me.MenuDelete.Enabled = False
        Me.MenuMoveUp.Enabled = False
        Me.MenuMoveDown.Enabled = False
        Me.MenuSelectAll.Enabled = False

        NoSelection = Me.Items Is Nothing
        If NoSelection Then Return

        NoSelection = Me.Items.Count <= 0
        If NoSelection Then Return

        'store mouse down node
        MyPreviousNode = DirectCast(Me.NodeHitTest(e.X, e.Y), ListViewItem)

        NoSelection = MyPreviousNode Is Nothing
        If NoSelection Then Return

        NoSelection = MyPreviousNode.Tag Is Nothing
        If NoSelection Then Return

        mvarSelectedListMember = MyPreviousNode
        Me.MenuEdit.Enabled = mvarSelectedListMember IsNot Nothing
        ' Select All needs at least two rows.
        Me.MenuSelectAll.Enabled = Me.Items.Count > 1
        Me.MenuDelete.Enabled = Me.Items.Count > 0
        Me.MenuMoveUp.Enabled = MyPreviousNode.Index > 0 AndAlso Me.Items.Count > 1
        Me.MenuMoveDown.Enabled = MyPreviousNode.Index < Me.Items.Count - 1 AndAlso Me.Items.Count > 1

    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub DataOlapReport_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim MyPosition As Point
        ' The menu appears only for the right button and only once InitialiseControlState has
        ' filled it. MouseDown fires before this handler, so the enabled commands already match
        ' the clicked row.
        Dim HasPopup As Boolean = e.Button = Windows.Forms.MouseButtons.Right AndAlso Me.PopupMenu.Items.Count > 0

        If HasPopup Then
            MyPosition = New Point(e.X, e.Y)
            ' The click position is relative to the control, so it is converted to screen
            ' coordinates for Show.
            Me.PopupMenu.Show(Me.PointToScreen(MyPosition))
        End If
    End Sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As ListViewItem
        Dim MyPoint As Point
        Dim MyItem As ListViewItem
        Dim MyBound As Rectangle
        Dim ItemFound As Boolean
        MyItem = Me.GetItemAt(x, y)

        ItemFound = MyItem IsNot Nothing
        If ItemFound Then
            MyPoint = New Point
            MyPoint.X = x
            MyPoint.Y = y
            MyBound = MyItem.Bounds
            ItemFound = MyBound.Contains(MyPoint)
        End If

        If ItemFound Then
            NodeHitTest = MyItem
        Else
            NodeHitTest = Nothing
        End If
    End Function

#End Region


    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub DataOlapReport_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' The single column is sized to the control's width minus 24; for example, a width of
            ' 200 gives a column 176 wide. Any exception while setting the width is ignored.
            Me.Columns(0).Width = Me.Width - 24
        Catch ex As Exception
            'ignore
        End Try
    End Sub
End Class
