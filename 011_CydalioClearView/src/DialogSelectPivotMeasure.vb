' Lists pivot measures in a picker dialog and reports which one the user accepted. The caller
' constructs the dialog with a color scheme and calls Initialise with an image list and the
' measures. It then shows the dialog and reads DialogOk and PivotMeasure once the dialog hides. A
' mouse-down on the list records the clicked item and enables OK only when that item's Tag is a
' PivotMeasure. The OK button, a double-click and the Enter key all run the same accept routine.
' That routine repeats the checks, sets the flag and hides the form; Cancel and Escape clear the
' flag and hide it.
Imports Cydalio.Olap.Data


Public Class DialogSelectPivotMeasure
    'Flags if this is the first itme the dialog opens
    Private mvarFirstPass As Boolean
    ''' <summary>
    ''' Starts False, so a dialog dismissed any other way reads as not accepted; only the accept
    ''' routine sets it True, after the selection passes its checks.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' Item under the most recent mouse-down; each mouse-down resets it, so a click on empty space
    ''' clears the selection.
    ''' </summary>
    Private mvarSelectedListItem As ListViewItem

    Public Sub New(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        mvarFirstPass = True

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Set the captions
        Try
            ' If a resource lookup fails, the exception is swallowed and the remaining captions
            ' keep their designer text.
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            Me.Text = My.Resources.PowerPanels.ELEMENT_SELECT
        Catch ex As Exception
        End Try

        'Set the form visual appearance
        Me.VisualStyle = PPCommonRoutines.FormSkin(MyValue)

        ' Lets the form's KeyDown handler see Enter, Escape and F1 before the focused control
        ' does.
        Me.KeyPreview = True
        mvarFirstPass = False

    End Sub
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property
    Public ReadOnly Property PivotMeasure() As PivotMeasure
        Get
            ' The getter yields a measure only when an item is selected and its Tag's type is
            ' exactly PivotMeasure; the exact GetType comparison means a derived type also yields
            ' Nothing.
            If mvarSelectedListItem Is Nothing Then
                PivotMeasure = Nothing
            Else
                If mvarSelectedListItem.Tag Is Nothing Then
                    PivotMeasure = Nothing
                Else
                    If Not mvarSelectedListItem.Tag.GetType Is GetType(PivotMeasure) Then
                        PivotMeasure = Nothing
                    Else
                        PivotMeasure = mvarSelectedListItem.Tag
                    End If
                End If
            End If
        End Get
    End Property
    'Cancel button click
    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        ' Hiding rather than closing keeps the instance alive, so the caller can still read
        ' DialogOk and PivotMeasure.
        Me.Hide()
    End Sub
    'Help button click
    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub
    'OK button click
    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Double-click and Enter call here directly, so these checks repeat the mouse-down
        ' validation; an invalid selection leaves the dialog open and the flag unchanged.
        If mvarSelectedListItem Is Nothing Then
            Exit Sub
        End If

        If mvarSelectedListItem.Tag Is Nothing Then
            Exit Sub
        End If

        If Not mvarSelectedListItem.Tag.GetType Is GetType(PivotMeasure) Then
            Exit Sub
        End If
        'Set the dialog flag
        mvarDialogOk = True
        'Hide the dialog
        Me.Hide()
    End Sub
    'Find the intersect between the ListView positions
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer, ByVal MyListView As ListView) As ListViewItem
        Dim mvarListViewItem As ListViewItem
        Dim mvarMousePosition As Point

        'Test if the mouse click was over an item!
        mvarListViewItem = MyListView.GetItemAt(x, y)
        ' The item returned for the point is accepted only if its Bounds also contain that point;
        ' otherwise the result is Nothing.
        If Not (mvarListViewItem Is Nothing) Then
            mvarMousePosition = Point.Empty
            mvarMousePosition.X = x
            mvarMousePosition.Y = y
            If (mvarListViewItem.Bounds.Contains(mvarMousePosition)) Then
                Return mvarListViewItem
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Adds one row per measure, with the caption as its text and the measure in Tag for
    ''' PivotMeasure to read back. Nothing or an empty collection leaves the list empty. An
    ''' exception while adding stops the loop silently, and rows already added stay.
    ''' </summary>
    Public Sub Initialise(ByVal MyImagelist16 As ImageList, ByVal MyMembers As PivotMeasures)

        Dim mvarLVIMember As ListViewItem
        Dim mvarMeasure As PivotMeasure

        'Setup the image lists
        lvSelectedMembers.SmallImageList = MyImagelist16

        Try
            'Quit if empty
            If MyMembers Is Nothing Then
                Exit Sub
            End If
            'Quit if no items
            If MyMembers.Count <= 0 Then
                Exit Sub
            End If
            'Add the items
            For Each mvarMeasure In MyMembers
                mvarLVIMember = lvSelectedMembers.Items.Add(mvarMeasure.Caption)
                mvarLVIMember.ImageIndex = 77
                mvarLVIMember.Tag = mvarMeasure
            Next mvarMeasure
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The MouseDown before a double-click has already set or cleared the selection, so a
    ''' double-click on empty space does nothing.
    ''' </summary>
    Private Sub OnLvMouseDoubleClick(ByVal MySender As Object, ByVal e As MouseEventArgs) Handles lvSelectedMembers.MouseDoubleClick
        'On double click, then we want to accept the menu
        OnButtonOkClick(Nothing, EventArgs.Empty)
    End Sub
    Private Sub OnLvMouseDown(ByVal MySender As Object, ByVal e As MouseEventArgs) Handles lvSelectedMembers.MouseDown

        Dim mvarIsNull As Boolean

        'Disable the OK button as default
        ButtonOK.Enabled = False

        ' OK is disabled and the selection cleared first, so every early exit below leaves the
        ' dialog with nothing selectable.
        mvarSelectedListItem = Nothing

        mvarIsNull = (lvSelectedMembers.Items Is Nothing)
        If mvarIsNull Then
            Exit Sub
        End If

        mvarIsNull = (lvSelectedMembers.Items.Count <= 0)
        If mvarIsNull Then
            Exit Sub
        End If

        mvarSelectedListItem = Me.NodeHitTest(e.X, e.Y, lvSelectedMembers)

        mvarIsNull = (mvarSelectedListItem Is Nothing)
        If mvarIsNull Then
            Exit Sub
        End If

        mvarIsNull = (mvarSelectedListItem.Tag Is Nothing)
        If mvarIsNull Then
            Exit Sub
        End If

        mvarIsNull = Not mvarSelectedListItem.Tag.GetType Is GetType(PivotMeasure)
        If mvarIsNull Then
            Exit Sub
        End If

        'Enable the OK button
        ButtonOK.Enabled = True

    End Sub
    Private Sub OnLvResize(ByVal MySender As Object, ByVal e As EventArgs) Handles lvSelectedMembers.Resize
        Try
            ' Fits the first column to the list, e.g. a 300-pixel-wide list gives a 284-pixel
            ' column; if no column exists, the error is ignored.
            lvSelectedMembers.Columns.Item(0).Width = lvSelectedMembers.Width - 16
        Catch ex As Exception

        End Try
    End Sub
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim MyKeycode As Windows.Forms.Keys

        MyKeycode = e.KeyCode

        Select Case MyKeycode
            ' Enter does nothing while OK is disabled, matching the button's state; a double-click
            ' relies only on the checks in the accept routine.
            Case Windows.Forms.Keys.Enter, Windows.Forms.Keys.Return
                'If the ok button is disabled then exit
                If ButtonOK.Enabled = False Then Exit Sub
                OnButtonOkClick(Nothing, EventArgs.Empty)

            Case Windows.Forms.Keys.Escape
                OnButtonCancelClick(Nothing, EventArgs.Empty)

            ' F1 runs the same handler as the Help button.
            Case Windows.Forms.Keys.F1 'Help
                OnButtonHelpClick(Nothing, EventArgs.Empty)
        End Select
    End Sub

End Class
