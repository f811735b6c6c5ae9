' Collects a rich-text comment from the user for the panel passed in as caller, which is handed to
' the embedded comment editor before its menus are prepared. After the form hides, callers check
' DialogOk and then read Comments as RTF. OK hides the form only when the trimmed plain text is
' non-empty; Cancel hides it with DialogOk false.
Imports Cydalio.Olap.Data

Public Class DialogComments

#Region " Private Variables "

  Private mvarFirstPass As Boolean                ' Used to control the setup process
  Private mvarDialogOk As Boolean
  Private mvarCaller As IPowerPanel

#End Region

#Region " Constructors "

  Public Sub New(ByRef MyCaller As IPowerPanel)

    ' True only while the constructor runs the setup steps below.
    mvarFirstPass = True

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    mvarCaller = MyCaller

    CommentSource.Caller = mvarCaller
    CommentSource.PrepareMenus()

    mvarFirstPass = False

    UpdateButtonStatus()

    ' Colourize utilities shared between many dialog
    VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)

  End Sub

#End Region

#Region " Initialise Control State "

  Friend Sub InitialiseControlState(ByVal MyObject As PivotCellNote)

    If MyObject Is Nothing Then Return

  End Sub

  Public ReadOnly Property Caller() As IPowerPanel
    Get
      Return mvarCaller
    End Get
  End Property

  Public Property Comments() As String
    Get
      ' Returns RTF markup rather than plain text, so the value can be assigned back through the
      ' setter.
      Return CommentSource.RTBComments.Rtf
    End Get
    Set(ByVal Value As String)

      ' A null or empty value leaves the editor's current content unchanged, so assigning ""
      ' cannot clear it.
      If Not String.IsNullOrEmpty(Value) Then
        CommentSource.RTBComments.Rtf = Value
      End If

    End Set
  End Property

  Public ReadOnly Property DialogOk() As Boolean
    Get
      Return mvarDialogOk
    End Get
  End Property

#End Region

#Region " Event Procedures "

  Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

    mvarDialogOk = False
    Me.Hide()

  End Sub

  Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    ' Help

  End Sub

  Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

    ' Checks plain Text, not RTF, so whitespace-only content is rejected even when its RTF is
    ' non-empty, and the dialog stays open.
    If String.IsNullOrEmpty(Trim(CommentSource.RTBComments.Text)) Then
      MessageBox.Show("Comments cannot be empty", "Comments")
      Return
    End If

    mvarDialogOk = True
    Me.Hide()

  End Sub

#End Region

#Region " Private Procedures "

  Private Sub UpdateButtonStatus()

  End Sub

#End Region

End Class
