' Shows the color schemes held by the caller's solution client in a list and lets the user pick
' one. The constructor stores the caller and takes its image list and skin from it; Initialise
' must then be called to fill the list. A mouse-down hit test or a keyboard selection change
' stores the chosen row in mvarSelectedListItem, and OK is enabled only when that row's Tag is a
' scheme. OK, double-click, Enter, Cancel and Escape each end by hiding the form, after which the
' caller reads DialogOk and SolutionGraphColorSchema.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.SQL
Imports System.Windows.Forms.Control
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports System.ComponentModel

Public Class DialogLoadGraphColorSchema
  Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Properties "
  ''' <summary>
  ''' True only while the constructor runs; it is cleared just before UpdateButtonStatus is called.
  ''' </summary>
  Private mvarFirstPass As Boolean
  ''' <summary>
  ''' Starts False and becomes True only on the OK path when a scheme is selected; Cancel sets it
  ''' back to False.
  ''' </summary>
  Private mvarDialogOk As Boolean
  ''' <summary>
  ''' Shared by the hit test, the selection handler, the OK handler and the SolutionGraphColorSchema
  ''' property; Nothing means no usable selection.
  ''' </summary>
  Private mvarSelectedListItem As ListViewItem
  ''' <summary>
  ''' Supplies the image list, the color schema used for the skin, and the solution client whose
  ''' schemes are listed.
  ''' </summary>
  Private mvarCaller As IPowerPanel
#End Region

#Region " Public constructors "

  ''' <summary>
  ''' MyCaller must not be Nothing, because it is read outside any Try for the image list and the
  ''' skin.
  ''' </summary>
  Public Sub New(ByRef MyCaller As IPowerPanel)

    mvarFirstPass = True

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

    ' Save the caller as well
    mvarCaller = MyCaller

    ' If a resource lookup fails, the designer's text stays and construction continues.
    Try
      Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
      Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
      Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL

      Me.Text = My.Resources.PowerPanels.ELEMENT_SELECT
    Catch ex As Exception
      Dim MyException As Exception
      MyException = ex
    End Try

    Me.lvSelectedMembers.SmallImageList = mvarCaller.ImageList16

    Me.VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)

    Me.KeyPreview = True

    mvarFirstPass = False

    UpdateButtonStatus()

  End Sub

#End Region

#Region " Public methods "

  ''' <summary>
  ''' Rebuilds the list from scratch. BeginUpdate and EndUpdate enclose the Try, so drawing resumes
  ''' even when filling fails.
  ''' </summary>
  Public Sub Initialise()

    Dim MySchema As SolutionGraphColorSchema
    Dim MyList As ListViewItem

    'Clear existing items
    Me.lvSelectedMembers.BeginUpdate()
    Me.lvSelectedMembers.Items.Clear()

    Try

      ' An empty collection simply leaves the list empty.
      If Caller.SolutionClient.SolutionGraphColorSchemas.Count > 0 Then

        For Each MySchema In Caller.SolutionClient.SolutionGraphColorSchemas

          ' The row shows the name, and the Tag keeps the scheme itself for the type checks.
          MyList = Me.lvSelectedMembers.Items.Add(MySchema.Name)
          MyList.Tag = MySchema

        Next

      End If

    Catch ex As Exception
      Dim MyException As Exception
      MyException = ex
      ' Rows added before the error stay in the list.
      MessageBox.Show(ex.Message)
    End Try

    Me.lvSelectedMembers.EndUpdate()


  End Sub

#End Region

#Region " Public properties "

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
  ''' Returns the Tag only when its runtime type is exactly SolutionGraphColorSchema, because
  ''' GetType Is compares exact types. A derived type, a missing Tag or no selection all yield
  ''' Nothing.
  ''' </summary>
  Public ReadOnly Property SolutionGraphColorSchema() As SolutionGraphColorSchema
    Get
      If mvarSelectedListItem Is Nothing Then

      ElseIf mvarSelectedListItem.Tag Is Nothing Then

      ElseIf mvarSelectedListItem.Tag.GetType Is GetType(SolutionGraphColorSchema) Then
        Return CType(mvarSelectedListItem.Tag, SolutionGraphColorSchema)
      End If

      Return Nothing
    End Get
  End Property

#End Region

#Region " Protected methods "

  Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

    mvarDialogOk = False
    ' Hide rather than Close keeps the form alive, so the caller can still read DialogOk and
    ' SolutionGraphColorSchema.
    Me.Hide()

  End Sub

  Protected Sub OnButtonHelpClick(ByVal MySender As Object, _
                                  ByVal e As EventArgs) Handles ButtonHelp.Click

  End Sub

  ''' <summary>
  ''' With no scheme selected this does nothing and the form stays open.
  ''' </summary>
  Protected Sub OnButtonOkClick(ByVal MySender As Object, _
                              ByVal e As EventArgs) Handles ButtonOK.Click

    If mvarSelectedListItem Is Nothing Then

    ElseIf mvarSelectedListItem.Tag Is Nothing Then

    ElseIf mvarSelectedListItem.Tag.GetType Is GetType(SolutionGraphColorSchema) Then
      mvarDialogOk = True
      Me.Hide()
    End If

  End Sub

  Protected Sub OnButtonDelete(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonDelete.Click

    Try

      If mvarSelectedListItem Is Nothing Then

      ElseIf mvarSelectedListItem.Tag Is Nothing Then

      ElseIf mvarSelectedListItem.Tag.GetType Is GetType(SolutionPivotStyle) Then
        Caller.SolutionClient.UnRegisterPivotStyle(CType(mvarSelectedListItem.Tag, SolutionPivotStyle).Name)

        '
        ' Redefine available fields list
        '

        Initialise()
      End If

    Catch ex As Exception
      Dim MyException As Exception
      MyException = ex
    End Try

  End Sub

  ''' <summary>
  ''' MouseDown runs first and sets the selection from the hit test, so a double-click on an empty
  ''' area finds no selection and changes nothing.
  ''' </summary>
  Private Sub lvSelectedMembers_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectedMembers.MouseDoubleClick
    OnButtonOkClick(Nothing, EventArgs.Empty)
  End Sub

  Private Sub lvSelectedMembers_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvSelectedMembers.ItemSelectionChanged

    ' Keyboard navigation moves the selection as a click does.
    If Not e.IsSelected Then Exit Sub
    mvarSelectedListItem = e.Item
    ' The Delete button always follows the OK button's state.
    Me.ButtonOK.Enabled = Me.SolutionGraphColorSchema IsNot Nothing
    Me.ButtonDelete.Enabled = Me.ButtonOK.Enabled

  End Sub

  ''' <summary>
  ''' A mouse-down hit sets the selection (ItemSelectionChanged does so for the keyboard). Every
  ''' click clears it and disables both buttons, and they are enabled again only when the item under
  ''' the mouse carries a SolutionGraphColorSchema in its Tag.
  ''' </summary>
  Private Sub lvSelectedMembers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectedMembers.MouseDown

    Me.ButtonOK.Enabled = False
    Me.ButtonDelete.Enabled = False

    mvarSelectedListItem = Nothing

    If lvSelectedMembers.Items Is Nothing Then
      Exit Sub
    End If

    If lvSelectedMembers.Items.Count > 0 Then
      ' An empty list skips the hit test, so the selection stays Nothing and both buttons stay
      ' disabled.
      mvarSelectedListItem = NodeHitTest(e.X, e.Y, lvSelectedMembers)
    Else
      Exit Sub
    End If

    If mvarSelectedListItem Is Nothing Then
      Exit Sub
    ElseIf mvarSelectedListItem.Tag Is Nothing Then
      Exit Sub
    ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(SolutionGraphColorSchema) Then
      Exit Sub
    End If

    Me.ButtonOK.Enabled = True
    Me.ButtonDelete.Enabled = True

  End Sub

  Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As EventArgs) Handles lvSelectedMembers.Resize

    Try
      ' For example, a list 300 pixels wide gets a 284-pixel first column. A list with no columns
      ' throws here, and the error is ignored.
      Me.lvSelectedMembers.Columns(0).Width = Me.lvSelectedMembers.Width - 16
    Catch ex As Exception
      Dim MyException As Exception
      MyException = ex
    End Try
  End Sub

  ''' <summary>
  ''' GetItemAt finds the row under the point, and the Bounds check confirms that the point lies
  ''' inside that row. Otherwise the result is Nothing.
  ''' </summary>
  Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer, _
                                ByVal MyListView As ListView) As ListViewItem

    Dim SelectArea As Rectangle
    Dim FoundNode As ListViewItem
    Dim MyClickPoint As Point = New Point()

    FoundNode = MyListView.GetItemAt(x, y)

    ' If a node was found at the click point, return it. 
    If Not FoundNode Is Nothing Then

      MyClickPoint = New Point()

      MyClickPoint.X = x
      MyClickPoint.Y = y

      SelectArea = FoundNode.Bounds

      If SelectArea.Contains(MyClickPoint) Then
        Return FoundNode

      End If

    End If
    ' No node was found at the click point, so return Nothing.
    Return Nothing

  End Function

  Private Sub UpdateButtonStatus()

  End Sub

#End Region

  Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    ' KeyPreview is set in the constructor, so these keys reach the form before the focused
    ' control.
    Select Case e.KeyCode

      Case Keys.Return
        ' OnButtonOkClick checks the selection again, so this Enabled test only skips calls that
        ' would do nothing.
        If Me.ButtonOK.Enabled Then
          OnButtonOkClick(Nothing, EventArgs.Empty)
        End If

      Case Keys.F1
        OnButtonHelpClick(Nothing, EventArgs.Empty)

      Case Keys.Escape
        OnButtonCancelClick(Nothing, EventArgs.Empty)

      Case Else

    End Select

  End Sub

End Class
