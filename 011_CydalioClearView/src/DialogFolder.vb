' Collects a new folder's name, joins it to the parent directory passed to the constructor, and
' creates that directory on disk. The constructor localizes captions, applies a skin and fills the
' location box. Typing in the name box switches the OK button on or off. OK, or Enter, validates
' the name and creates the folder, then hides the form. The caller reads DialogOk after the form
' is hidden.
Imports System.IO

Public Class DialogFolder
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private mvarFirstPass As Boolean = True

    ''' <summary>
    ''' Becomes True only after the directory is actually created. Cancel or Escape resets it to
    ''' False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Public Sub New(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum, ByVal MyDefaultDirectory As String)
        MyBase.New()
        InitializeComponent()

        ' Any failure looking up the resource strings is swallowed, so the designer's captions
        ' stay.
        Try
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL

            GroupName.Text = My.Resources.PowerPanels.ELEMENT_NAME
            GroupLocation.Text = My.Resources.PowerPanels.ELEMENT_LOCATION

            Me.Text = My.Resources.PowerPanels.ELEMENT_NEW_FOLDER
        Catch ex As Exception
        End Try

        VisualStyle = PPCommonRoutines.FormSkin(MyValue)

        txtLocation.Text = MyDefaultDirectory

        ' Lets the form's KeyDown handler see Enter, Escape and F1 before the focused control
        ' does.
        KeyPreview = True

        txtName.Focus()

        mvarFirstPass = False

        ' Sets the initial button state, so OK starts disabled while the name box is empty.
        UpdateButtonStatus()

    End Sub
    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False

        Me.Hide()

    End Sub
    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub


    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim msg As String

        ' ItemName is trimmed, so a name of only spaces returns silently with no message.
        If ItemName = "" Then
            Exit Sub
        ElseIf Not CheckItemName() Then
            Exit Sub
        End If

        ' For location "C:\Data" and name " Reports ", ItemLocation gives "C:\Data\Reports".
        Dim myDirectoryLocation As New DirectoryInfo(ItemLocation())

        ' An existing folder is reported and the dialog stays open with DialogOk unchanged.
        If myDirectoryLocation.Exists() Then
            msg = "Folder by this name " & vbCrLf
            msg = msg & "'" & ItemLocation() & "'" & vbCrLf
            msg = msg & "already exists. " & vbCrLf

            MessageBox.Show(msg, "Create Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Exit Sub
        End If

        Try
            myDirectoryLocation.Create()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Create Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        mvarDialogOk = True

        Me.Hide()

    End Sub
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim NewKeys As Keys = e.KeyCode

        ' Enter follows the OK button's enabled state, so the keyboard cannot get past the
        ' empty-name rule.
        If NewKeys = Keys.Enter Then
            If Not ButtonOK.Enabled Then
                Exit Sub
            End If
            Call OnButtonOkClick(Nothing, EventArgs.Empty)
        ElseIf NewKeys = Keys.Escape Then
            Call OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf NewKeys = Keys.F1 Then
            Call OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If

    End Sub
    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property ItemName() As String
        Get
            Return txtName.Text.Trim
        End Get

    End Property
    Public ReadOnly Property ItemLocation() As String
        Get
            Return txtLocation.Text & "\" & ItemName
        End Get

    End Property
    Private Sub UpdateButtonStatus()

        ' Uses the same trimmed text as ItemName, so whitespace alone never enables OK.
        ButtonOK.Enabled = (txtName.Text.Trim.Length > 0)

    End Sub

    Private Function CheckItemName() As Boolean

        ' This runs only when OK is pressed, not while typing. Any of these nine characters blocks
        ' creation after a warning.
        If Not txtName.Text.Trim.IndexOfAny(New Char() {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}) = -1 Then
            Call MessageBox.Show("Invalid item name." & ControlChars.Cr & _
                                "Since item naming is strictly followed.Item cannot contain any of the following character." & ControlChars.Cr & _
                                 "The invalid characters are: '\','/', ':', '*','?','""','<','>',|'", _
                                 "Item Name checking", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Warning)

            Return False

        End If

        Return True

    End Function

    Private Sub OnTextBoxNameChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        UpdateButtonStatus()
    End Sub
End Class
