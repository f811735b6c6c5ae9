' A borderless, headerless ListView in Details view that shows one column of items and offers a
' right-click menu for Select All, Delete, Move Up and Move Down. MouseDown rebuilds the menu for
' the item under the pointer, enabling each entry by that item's position. MouseUp then shows the
' menu only if MouseDown left entries in it, so the two handlers share the PopupMenu state and
' rely on firing in that order. Resize keeps the single column stretched to the control's width.
<System.ComponentModel.ToolboxItem(False)>
Partial Public Class DataRankAnalysis
    Inherits ListView
    Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Common.ILicense

#Region " Member Variables "
    Private mvarDataType As DataRankAnalyisEnum
    Private mvarAllowDragDrop As Boolean
    Private mvarDataHeader As ColumnHeader
    Private mvarFormatString As String
    Private mvarOwner As IDesignOlapReport
    Private mvarParserObjects As Cydalio.OlapParser.ParserObjects
    Private mvarSelectedListMember As ListViewItem
    Private PopupMenu As ContextMenuStrip
    Private WithEvents MenuSelectAll As ToolStripMenuItem
    Private WithEvents MenuMoveUp As ToolStripMenuItem
    Private WithEvents MenuMoveDown As ToolStripMenuItem
    Private WithEvents MenuDelete As ToolStripMenuItem
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Adds the single column before InitialiseControlState runs, so Columns(0), which the resize
    ''' handler uses, already exists by then.
    ''' </summary>
    Public Sub New(ByRef MyOwner As IDesignOlapReport, ByVal MyDataType As DataRankAnalyisEnum)
        Me.BorderStyle = Windows.Forms.BorderStyle.None
        Me.HeaderStyle = ColumnHeaderStyle.None
        Me.View = View.Details
        Me.GridLines = True
        Me.mvarAllowDragDrop = False
        Me.mvarDataHeader = New ColumnHeader
        Me.Columns.Add(mvarDataHeader)
        mvarOwner = MyOwner
        mvarDataType = MyDataType
        Me.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
        InitialiseControlState()
    End Sub
#End Region

#Region " Properties "
    Public ReadOnly Property Owner() As IDesignOlapReport
        Get
            Return mvarOwner
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property DataType() As DataRankAnalyisEnum
        Get
            Return mvarDataType
        End Get
        Set(ByVal Value As DataRankAnalyisEnum)
            mvarDataType = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property AllowDragDrop() As Boolean
        Get
            Return mvarAllowDragDrop
        End Get
        Set(ByVal Value As Boolean)
            mvarAllowDragDrop = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property FormatString() As String
        Get
            ' Turns Nothing into String.Empty, so callers never get Nothing back.
            If String.IsNullOrEmpty(mvarFormatString) Then
                mvarFormatString = String.Empty
            End If
            Return mvarFormatString
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ParserObjects() As Cydalio.OlapParser.ParserObjects
        Get
            ' Creates the collection on first read, so this property never returns Nothing.
            If mvarParserObjects Is Nothing Then mvarParserObjects = New Cydalio.OlapParser.ParserObjects
            Return mvarParserObjects
        End Get
    End Property
#End Region

#Region " Controls "

    Private Sub DataRankAnalysis_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Dim vItem As ListViewItem = Nothing
        'Clear the popup
        Me.mvarSelectedListMember = Nothing
        ' Clearing on every press means a press that hits no item leaves the menu empty, and
        ' MouseUp then skips showing it.
        PopupMenu.Items.Clear()

        'Leave the code if there are no items
        If Me.Items Is Nothing Then Exit Sub
        If Me.Items.Count <= 0 Then Exit Sub

        'Get the listview item at the mouse down point
        vItem = GetItemAt(e.X, e.Y)

        'Leave the code if item is nothing
        If vItem Is Nothing Then Exit Sub

        'Enable the options according to the position of the item
        MenuDelete.Enabled = (Me.Items.Count > 1)
        MenuSelectAll.Enabled = (Me.Items.Count > 0)
        ' For example, with 3 items and the item at index 2 clicked, Move Up is enabled because 2
        ' > 0, and Move Down is disabled because 2 < 2 is false.
        MenuMoveUp.Enabled = (vItem.Index > 0 AndAlso Me.Items.Count > 1)
        MenuMoveDown.Enabled = (vItem.Index < Me.Items.Count - 1 AndAlso Me.Items.Count > 1)

        PopupMenu.Items.Add(MenuSelectAll)
        PopupMenu.Items.Add(MenuDelete)
        ' A new separator is created on each press because Clear removed the previous one.
        PopupMenu.Items.Add(New ToolStripSeparator)
        PopupMenu.Items.Add(MenuMoveUp)
        PopupMenu.Items.Add(MenuMoveDown)
    End Sub

    Private Sub DataRankAnalysis_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        Dim vPoint As Point

        ' Shows the menu only for the right button and only when MouseDown added entries.
        If e.Button = System.Windows.Forms.MouseButtons.Right AndAlso PopupMenu.Items.Count > 0 Then
            ' Show expects screen coordinates, so the client point from the event is converted
            ' first.
            vPoint = Me.PointToScreen(New Point(e.X, e.Y))
            PopupMenu.Show(vPoint)
        End If

    End Sub

    Private Sub DataOlapReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ' Leaves a 24-pixel margin, so a width of 200 gives a column of 176. Any exception,
            ' such as no column existing yet, is ignored.
            Me.Columns(0).Width = Me.Width - 24
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
