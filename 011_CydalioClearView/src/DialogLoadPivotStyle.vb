' Shows the pivot styles held by the caller's solution client in a list, lets the user accept or
' delete one, and hides itself so DialogOk and SolutionPivotStyle can still be read afterwards.
' The constructor sets captions, images and skin from the caller, and Initialise must then be
' called to fill the list; it runs again after each delete. Mouse hit testing and keyboard
' selection both write mvarSelectedListItem. OK and Delete are enabled only while that item's Tag
' is exactly a SolutionPivotStyle.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.DBServer

Public Class DialogLoadPivotStyle

    Private mvarFirstPass As Boolean = True
    Private mvarDialogOk As Boolean
    Private mvarSelectedListItem As ListViewItem
    ''' <summary>
    ''' Besides IPowerPanel, the constructor casts this to IImageList and IColorSchema, so the
    ''' caller must implement both or construction throws.
    ''' </summary>
    Private mvarCaller As IPowerPanel

    Public Sub New(ByRef MyCaller As IPowerPanel)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mvarCaller = MyCaller

        ' A failed resource lookup is swallowed, leaving whatever captions the designer set.
        Try
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            ButtonDelete.Text = My.Resources.PowerPanels.ELEMENT_DELETE
            Me.Text = My.Resources.PowerPanels.ELEMENT_SELECT
        Catch ex As Exception
        End Try

        Me.lvSelectedMembers.SmallImageList = CType(mvarCaller, IImageList).ImageList16

        Me.VisualStyle = PPCommonRoutines.FormSkin(CType(mvarCaller, IColorSchema).ColorSchema)
        Me.KeyPreview = True
        mvarFirstPass = False
        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the list from the client's current styles, storing each style in its
    ''' item's Tag for later retrieval.
    ''' </summary>
    Public Sub Initialise()
        Dim MyItem As ListViewItem
        Me.lvSelectedMembers.BeginUpdate()
        Me.lvSelectedMembers.Items.Clear()
        Try
            If Me.Caller.SolutionClient.SolutionPivotStyles.Count > 0 Then
                ' The collection is cast to List(Of SolutionPivotStyle); any failure, this cast
                ' included, is shown in a message box and leaves the list partly filled.
                For Each MySolutionPivotStyle As SolutionPivotStyle In CType(Me.Caller.SolutionClient.SolutionPivotStyles, List(Of SolutionPivotStyle))
                    MyItem = Me.lvSelectedMembers.Items.Add(MySolutionPivotStyle.Name)
                    MyItem.ImageIndex = 99
                    MyItem.Tag = MySolutionPivotStyle
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' EndUpdate sits outside the Try, so the list redraws even when loading failed.
        Me.lvSelectedMembers.EndUpdate()
    End Sub

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Uses an exact type comparison, so a Tag holding a subclass of SolutionPivotStyle yields
    ''' Nothing just like a missing item or Tag.
    ''' </summary>
    Public ReadOnly Property SolutionPivotStyle() As SolutionPivotStyle
        Get
            If Me.mvarSelectedListItem Is Nothing Then
                Return Nothing
            ElseIf Me.mvarSelectedListItem.Tag Is Nothing Then
                Return Nothing
            ElseIf Not Me.mvarSelectedListItem.Tag.GetType Is GetType(SolutionPivotStyle) Then
                Return Nothing
            Else
                Return CType(Me.mvarSelectedListItem.Tag, SolutionPivotStyle)
            End If
        End Get
    End Property

#Region " Dialog Events"

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Without a valid selection OK does nothing: the dialog stays open and DialogOk keeps its
        ' previous value.
        If Me.SolutionPivotStyle Is Nothing Then Exit Sub
        mvarDialogOk = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Unregisters the selected style by name through the solution client, then clears the
    ''' selection, disables both buttons and reloads the list so the deleted name disappears. Any
    ''' exception is swallowed and the list is left unchanged.
    ''' </summary>
    Protected Sub OnButtonDelete(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        Try
            If mvarSelectedListItem Is Nothing Then Exit Sub
            If Me.mvarSelectedListItem.Tag Is Nothing Then Exit Sub
            If Not Me.mvarSelectedListItem.Tag.GetType Is GetType(SolutionPivotStyle) Then Exit Sub
            Me.Caller.SolutionClient.UnRegisterPivotStyle(CType(mvarSelectedListItem.Tag, SolutionPivotStyle).Name)
            mvarSelectedListItem = Nothing
            Me.ButtonOK.Enabled = False
            Me.ButtonDelete.Enabled = False
            Me.Initialise()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Events - lvSelectedMembers "

    Private Sub lvSelectedMembers_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectedMembers.MouseDoubleClick
        ' MouseDown fires before the double click, so the selection is already set and OK's own
        ' check decides whether the dialog closes.
        Me.OnButtonOkClick(Nothing, EventArgs.Empty)
    End Sub

    Private Sub lvSelectedMembers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectedMembers.MouseDown
        ' Resetting first means a click on empty space disables both buttons and forgets the
        ' previous selection.
        Me.ButtonOK.Enabled = False
        Me.ButtonDelete.Enabled = False
        mvarSelectedListItem = Nothing
        If Me.lvSelectedMembers.Items Is Nothing Then Exit Sub
        If Me.lvSelectedMembers.Items.Count <= 0 Then Exit Sub
        mvarSelectedListItem = NodeHitTest(e.X, e.Y, Me.lvSelectedMembers)
        If mvarSelectedListItem Is Nothing Then Exit Sub
        If mvarSelectedListItem.Tag Is Nothing Then Exit Sub
        If Not mvarSelectedListItem.Tag.GetType Is GetType(SolutionPivotStyle) Then Exit Sub
        Me.ButtonOK.Enabled = True
        Me.ButtonDelete.Enabled = True
    End Sub

    ''' <summary>
    ''' Deselection events are ignored, so the last selected item stays current until another is
    ''' selected or a mouse click resets it.
    ''' </summary>
    Private Sub lvSelectedMembers_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvSelectedMembers.ItemSelectionChanged
        ' Keyboard navigation moves the selection as a click does.
        If Not e.IsSelected Then Exit Sub
        mvarSelectedListItem = e.Item
        Me.ButtonOK.Enabled = Me.SolutionPivotStyle IsNot Nothing
        Me.ButtonDelete.Enabled = Me.ButtonOK.Enabled
    End Sub

    Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As System.EventArgs) Handles lvSelectedMembers.Resize
        Try
            ' Fills the single column to the list width minus 16 pixels; the exception from a list
            ' with no columns is swallowed.
            Me.lvSelectedMembers.Columns(0).Width = Me.lvSelectedMembers.Width - 16
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Protected Procedures "

    ''' <summary>
    ''' Returns the item only when the point also lies inside its Bounds; for example, with bounds
    ''' at (0,0) sized 200 by 17, the point (10,5) returns the item and (10,20) returns Nothing.
    ''' </summary>
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer, ByVal MyListView As ListView) As ListViewItem
        Dim item As ListViewItem = MyListView.GetItemAt(x, y)
        If Not item Is Nothing Then
            Dim pointMouse As Point = New Point
            pointMouse.X = x
            pointMouse.Y = y
            Dim r As Rectangle = item.Bounds
            If r.Contains(pointMouse) Then
                Return item
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    Private Sub UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see these keys before the list does. Enter accepts only while OK is
    ''' enabled, Escape cancels and F1 calls the help handler.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim msKey As Keys = e.KeyCode

        If msKey = Keys.Enter Then
            If Not Me.ButtonOK.Enabled Then Exit Sub
            Me.OnButtonOkClick(Nothing, EventArgs.Empty)
        ElseIf msKey = Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf msKey = Keys.F1 Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If

    End Sub

#End Region


End Class
